Namespace xListView

    ''' <summary>
    ''' The download list; the progress bars are laid over its rows (main.ListView_AddProgressBar).
    ''' </summary>
    Public Class listViewx
        Inherits ListView
    End Class

End Namespace

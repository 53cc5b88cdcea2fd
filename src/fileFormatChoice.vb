''' <summary>
''' The second line of each item of the quality list: formatN chooses the preset it describes,
''' setExtension the item it is drawn for.
''' </summary>
Public Module fileFormatChoice

    Private label As String = String.Empty
    Private extension As String = String.Empty

    Public Sub format13()

        label = "3GP, 176x144, for old phones"

    End Sub
    Public Sub format12()
        label = "3GP high quality, 352x288"
    End Sub
    Public Sub format4()
        label = "FLV, 426x240"
    End Sub
    Public Sub format2()
        label = "MP4 high quality, 640x360"
    End Sub
    Public Sub format3()
        label = "MP4 for PSP, 480x272"
    End Sub
    Public Sub format9()
        label = "MP4 for iPod, 320x240"
    End Sub
    Public Sub format10()
        label = "MP4 for iPhone, 480x320"
    End Sub
    Public Sub format5()
        label = "AVI (Xvid), 640x480"
    End Sub
    Public Sub format7()
        label = "MP4, 480x360"
    End Sub
    Public Sub format8()
        label = "FLV compatible, 320x240"
    End Sub
    Public Sub format6()
        label = "FLV high quality, 640x480"
    End Sub
    Public Sub format11()
        label = "240p, 426x240"
    End Sub
    Public Sub format23()
        label = "360p, 640x360"
    End Sub
    Public Sub format31()
        label = "480p, 854x480"
    End Sub
    Public Sub format22()
        label = "720p, 1280x720"
    End Sub
    Public Sub format21()
        label = "1080p, 1920x1080"
    End Sub
    Public Sub format26()
        label = "4096p, 4096x2160"
    End Sub

    Public Sub setExtension(ByVal name As String)
        extension = name
    End Sub

    Public Function getLabelForExtension() As String
        Return label
    End Function

    Public Function getLng6ForExtension() As String
        Return label & " (" & extension & ")"
    End Function

End Module

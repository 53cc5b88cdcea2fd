''' <summary>
''' The second line of each item of the quality list: formatN chooses the preset it describes,
''' setExtension the item it is drawn for.
''' </summary>
Public Module fileFormatChoice

    ''' <summary>
    ''' Shared by the whole module: each formatN call replaces it, so the last preset chosen wins.
    ''' It starts empty.
    ''' </summary>
    Private label As String = String.Empty
    Private extension As String = String.Empty

    ''' <summary>
    ''' Each formatN only sets label and leaves extension as it was.
    ''' </summary>
    Public Sub format3GP()

        label = "3GP, 176x144, for old phones"

    End Sub
    Public Sub format3GPHQ()
        label = "3GP high quality, 352x288"
    End Sub
    Public Sub formatFLV426()
        label = "FLV, 426x240"
    End Sub
    Public Sub formatMP4HQ()
        label = "MP4 high quality, 640x360"
    End Sub
    Public Sub formatPSP()
        label = "MP4 for PSP, 480x272"
    End Sub
    Public Sub formatIPod()
        label = "MP4 for iPod, 320x240"
    End Sub
    Public Sub formatIPhone()
        label = "MP4 for iPhone, 480x320"
    End Sub
    Public Sub formatAVI()
        label = "AVI (Xvid), 640x480"
    End Sub
    Public Sub formatMP4()
        label = "MP4, 480x360"
    End Sub
    Public Sub formatFLVLow()
        label = "FLV compatible, 320x240"
    End Sub
    Public Sub formatFLV()
        label = "FLV high quality, 640x480"
    End Sub
    Public Sub format240P()
        label = "240p, 426x240"
    End Sub
    Public Sub format360P()
        label = "360p, 640x360"
    End Sub
    Public Sub format480P()
        label = "480p, 854x480"
    End Sub
    Public Sub format720P()
        label = "720p, 1280x720"
    End Sub
    Public Sub format1080P()
        label = "1080p, 1920x1080"
    End Sub
    Public Sub format4096P()
        label = "4096p, 4096x2160"
    End Sub

    ''' <summary>
    ''' Stored apart from label, so it can be changed per drawn item without choosing the preset
    ''' again.
    ''' </summary>
    Public Sub setExtension(ByVal name As String)
        extension = name
    End Sub

    ''' <summary>
    ''' Returns label alone, without the extension.
    ''' </summary>
    Public Function getLabelForExtension() As String
        Return label
    End Function

    Public Function getLabelWithExtension() As String
        ' For example, format720P then setExtension("mp4") gives "720p, 1280x720 (mp4)". Before
        ' either call it gives " ()".
        Return label & " (" & extension & ")"
    End Function

End Module

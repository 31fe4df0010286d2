Module Module1
    ''' <summary>
    ''' The tree's image for a path: a file's associated icon, and a blank image for a folder, which
    ''' has no associated icon to read without the Windows shell.
    ''' </summary>
    Public Function GetShellopenIconAsImage(ByVal argPath As String) As Image
        If IO.Directory.Exists(argPath) Then Return New Bitmap(16, 16)
        Return Icon.ExtractAssociatedIcon(argPath).ToBitmap()
    End Function
End Module

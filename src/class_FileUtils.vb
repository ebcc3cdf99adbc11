Public Class class_FileUtils

    ''' <summary>
    ''' Drops the file name from a path and returns its folder.
    ''' </summary>
    Public Function TrimFileName(ByVal FileName As String) As String
        Return System.IO.Path.GetDirectoryName(FileName)
    End Function

End Class

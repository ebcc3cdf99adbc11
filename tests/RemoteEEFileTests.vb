Imports System.IO

Public Class RemoteEEFileTests

    <Fact>
    Public Sub ConvertFileTakesWindowsLineEndsAndRefusesLowercase()
        Dim name As String = Path.GetTempFileName()
        Dim records As String = "0000" & New String("A"c, 32) & vbCrLf & "0010" & New String("B"c, 32) & vbCrLf
        Dim remote As New class_EERemoteFile
        File.WriteAllText(name, records)
        remote.ConvertFile(name)
        Assert.Equal("0010" & New String("B"c, 32), remote.m_dataRecords(1))
        File.WriteAllText(name, records.Replace("B", "b"))
        Assert.Contains("Record (2)", Assert.Throws(Of ApplicationException)(Sub() remote.ConvertFile(name)).Message)
    End Sub

End Class

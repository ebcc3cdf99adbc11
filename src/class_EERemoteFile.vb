Public Class class_EERemoteFile

    Public m_dataString As String
    Public m_dataRecords() As String

    Public Sub New()

    End Sub

    '***********************************************************
    '*   ConvertFiles
    '*
    '*      Purpose:  read in a file and validate its records
    '*
    '*   Arguments:   FileName
    '*   Rev 1.0  11/05/2013
    '***********************************************************************
    Public Sub ConvertFile(ByVal FileName As String)

        Dim Delim() As String = {","}
        Dim Record As String
        Dim numRecords As Integer
        Dim i As Integer

        Try

            numRecords = 0 'Set records to be used, 0 is skipped, else assign next number to record read

            m_dataString = My.Computer.FileSystem.ReadAllText(FileName)
            ' A CR LF pair becomes one separator, then a lone LF or CR does.
            m_dataString = Replace(m_dataString, vbCrLf, ",")
            m_dataString = Replace(m_dataString, vbLf, ",")
            m_dataString = Replace(m_dataString, vbCr, ",")
            m_dataRecords = m_dataString.Split(Delim, StringSplitOptions.None)
            ' The empty piece left by a trailing newline is replaced by a valid all-'F' record, so
            ' it does not fail; a last record with no newline after it is kept.
            If m_dataRecords(m_dataRecords.Length - 1) = "" Then m_dataRecords(m_dataRecords.Length - 1) = "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF"

            'Parse record(s) and validate data values
            For Each Record In m_dataRecords

                numRecords = numRecords + 1

                If Not Record.Length = 36 Then
                    Throw New ApplicationException("Application Error #3" & vbCrLf & _
                                                   "Remote EE Data File format incorrect." & vbCrLf & _
                                                   "Record (" & numRecords.ToString & ") : " & Record)
                Else

                    For i = 0 To Record.Length - 1
                        ' Characters are compared by code value, so lowercase hex letters and the
                        ' punctuation between "9" and "A" are rejected.
                        If ((Record.Chars(i) < "0"c) Or (Record.Chars(i) > "F"c) Or ((Record.Chars(i) > "9"c) And (Record.Chars(i) < "A"c))) Then
                            Throw New ApplicationException("Application Error #2" & vbCrLf & _
                                                           "Remote EE Data File format incorrect." & vbCrLf & _
                                                           "Record (" & numRecords.ToString & ") : " & Record)
                        End If
                    Next i

                End If

            Next 'Next item to process in the string array

        Catch ex As Exception
            ' All failures, including the record errors above, leave wrapped as System Error #1.
            Throw New ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try

    End Sub
End Class

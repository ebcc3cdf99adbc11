Imports System.IO.Ports

''' <summary>
''' A stand-in for the TIU and the engines on its track, for machines without the device. It
''' answers on the far end of a pseudo-terminal pair every command that class_EngineSerialPort and
''' the Communication Window send, from its own state: the engine's flash as bytes (K erases a
''' sector to FF, W clears bits as flash does, R reads), its EE words, and the TIU's lock, which H3
''' opens with class_TIUPassword's rule.
''' Usage: TIUStandIn.exe PORT [--type 5V|3V|HOS|PS3] [--memory MB] [--locked] [--engines N]
'''        [--quality PERCENT] [--no-long] [--no-extended] [--weak-sector N]
''' A weak sector keeps nothing of its first write, as a flash sector that needs a second pass.
''' </summary>
Module TIUStandIn

    'Scan off/on, SCS mode, throttle off, volume off/high, lights off, horn off, bell off,
    'fast/normal programming, start-up, feature reset
    Private ReadOnly SETTINGS() As String = {"X0", "X1", "M1", "s0000", "v0000", "v0100", "aa0", "h0", "b0", "Lf", "Lc", "u4", "F0"}
    Private m_port As SerialPort
    Private m_flash() As Byte
    Private m_ee(255) As Byte
    Private m_engineType As String = "5V"
    Private m_memoryMB As Integer = 1
    Private m_locked As Boolean = False
    Private m_engines As Integer = 1
    Private m_quality As Integer = 98
    Private m_longAddress As Boolean = True
    Private m_extendedAddress As Boolean = True
    Private m_seed As String = ""
    Private m_sectorMap As New class_EngineSerialPort
    'A W command's data still to come, in hex characters
    Private m_writeAddress As Integer
    Private m_writeChars As Integer = 0
    Private m_writeCount As Integer
    Private m_nibble As String = ""
    Private m_weakSector As Integer = -1
    Private m_dropWrite As Boolean = False

    Sub Main(ByVal args() As String)
        Dim line As String = ""
        Dim i As Integer

        For i = 1 To args.Length - 1
            Select Case args(i)
                Case "--type" : i += 1 : m_engineType = args(i)
                Case "--memory" : i += 1 : m_memoryMB = CInt(args(i))
                Case "--locked" : m_locked = True
                Case "--engines" : i += 1 : m_engines = CInt(args(i))
                Case "--quality" : i += 1 : m_quality = CInt(args(i))
                Case "--no-long" : m_longAddress = False
                Case "--no-extended" : m_extendedAddress = False
                Case "--weak-sector" : i += 1 : m_weakSector = CInt(args(i))
            End Select
        Next i
        ReDim m_flash(m_memoryMB * &H100000 - 1)
        For i = 0 To m_flash.Length - 1
            m_flash(i) = &HFF
        Next i

        m_port = New SerialPort(args(0), 57600)
        m_port.Open()
        Console.WriteLine("TIU stand-in on " & args(0))

        Do
            Dim c As Char = Chr(m_port.ReadByte())
            If m_writeChars > 0 Then
                TakeWriteData(c)
            ElseIf c = vbCr Or c = vbLf Then
                If line <> "" Then
                    Console.WriteLine(line)
                    m_port.Write(Answer(line) & vbCrLf)
                End If
                line = ""
            Else
                line &= c
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Hex data after a W command, two characters a byte; other characters are passed over.
    ''' </summary>
    Private Sub TakeWriteData(ByVal c As Char)
        If Uri.IsHexDigit(c) Then
            m_nibble &= Char.ToUpper(c)
            m_writeChars -= 1
            If m_nibble.Length = 2 Then
                If Not m_dropWrite Then m_flash(m_writeAddress) = m_flash(m_writeAddress) And CByte(Convert.ToInt32(m_nibble, 16))
                m_writeAddress += 1
                m_nibble = ""
            End If
            If m_writeChars = 0 Then
                m_port.Write("Wrote " & m_writeCount.ToString & " okay" & vbCrLf)
            End If
        End If
    End Sub

    Private Function Answer(ByVal command As String) As String
        Dim address, count, i As Integer
        Dim data As New System.Text.StringBuilder

        Try
            If command = "Y1" Then
                Return If(m_locked, "Y1 locked", "Y1 okay")
            ElseIf command = "H2" Then
                m_seed = Hex(New Random().Next(&H1000, &HFFFF))
                Return "H2 " & m_seed & " okay"
            ElseIf command.StartsWith("H3") Then
                If m_seed = "" OrElse command.Substring(2) <> New class_TIUPassword().CalculatePassword(m_seed) Then
                    Return command & " error"
                End If
                m_locked = False
                Return command & " okay"
            ElseIf m_locked Then
                Return command & " locked"
            ElseIf Array.IndexOf(SETTINGS, command) >= 0 Then
                Return command & " okay"
            End If

            Select Case command.Substring(0, 1)
                Case "E"
                    For i = 0 To m_engines - 1
                        data.Append(" " & (5 + i).ToString("0000"))
                    Next i
                    Return "E" & data.ToString & " okay"
                Case "y"
                    i = CInt(command.Substring(1))
                    Return command & If(i >= 5 And i < 5 + m_engines, " okay", " error")
                Case "Q"
                    Return "Q " & m_quality.ToString & " okay"
                Case "T"
                    Return "T " & m_engineType & " okay"
                Case "Z"
                    Return "Z " & m_memoryMB.ToString & " okay"
                Case "I"
                    Return "I " & Hex(m_flash.Length) & " okay"
                Case "A"
                    If command = "AL" Then Return "AL " & If(m_longAddress, "1", "0") & " okay"
                    If command = "AX" Then Return "AX " & If(m_extendedAddress, "1", "0") & " okay"
                Case "K"
                    address = Convert.ToInt32(command.Substring(1, 6), 16)
                    For i = 0 To 400
                        If m_sectorMap.ConvertSectorToAddress(i) = address Then
                            count = m_sectorMap.ConvertSectorToAddress(i + 1) - address
                            If address + count > m_flash.Length Then Exit For
                            For address = address To address + count - 1
                                m_flash(address) = &HFF
                            Next address
                            Return command & " okay"
                        End If
                    Next i
                Case "R", "W"
                    address = Convert.ToInt32(command.Substring(1, 6), 16)
                    count = Convert.ToInt32(command.Substring(7, 6), 16)
                    If count > 0 And address + count <= m_flash.Length Then
                        If command.StartsWith("W") Then
                            m_writeAddress = address
                            m_writeCount = count
                            m_writeChars = count * 2
                            m_dropWrite = m_weakSector >= 0 AndAlso address = m_sectorMap.ConvertSectorToAddress(m_weakSector)
                            If m_dropWrite Then m_weakSector = -1
                            Return command & " okay"
                        End If
                        For i = address To address + count - 1
                            data.Append(m_flash(i).ToString("X2"))
                        Next i
                        Return data.ToString & " okay"
                    End If
                Case "e"
                    m_ee(Convert.ToInt32(command.Substring(1, 2), 16)) = CByte(Convert.ToInt32(command.Substring(3, 2), 16))
                    Return command & " okay"
            End Select
        Catch ex As Exception
            'A command too short or not hex is answered as any other wrong command
        End Try
        Return command & " error"
    End Function

End Module

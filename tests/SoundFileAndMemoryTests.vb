Imports System.IO

Public Class SoundFileAndMemoryTests

    <Fact>
    Public Sub TheSectorMapAgreesWithTheLayout()
        Dim engine As New class_EngineSerialPort
        Assert.Equal(&H4000, engine.ConvertSectorToAddress(1))
        Assert.Equal(&H8000, engine.ConvertSectorToAddress(3))
        Assert.Equal(&H20000, engine.ConvertSectorToAddress(5))
        ' Sector 3 starts at 0x8000, so a 32,768-byte file ends in sector 2 and one byte more
        ' reaches sector 3.
        Assert.Equal(2, engine.GetFileDataMaxSector(32768))
        Assert.Equal(3, engine.GetFileDataMaxSector(32769))
        ' A 1 MB (0x100000) file ends in sector 18.
        Assert.Equal(18, engine.GetFileDataMaxSector(&H100000))
    End Sub

    ''' <summary>
    ''' Writes a temp file of zeros except for bytes 34 and 6428.
    ''' </summary>
    Private Function SoundFile(ByVal size As Integer, ByVal byte34 As Byte, ByVal byte6428 As Byte) As String
        Dim data(size - 1) As Byte
        Dim name As String = Path.GetTempFileName()
        data(34) = byte34
        data(6428) = byte6428
        File.WriteAllBytes(name, data)
        Return name
    End Function

    <Fact>
    Public Sub TheFileGivesItsEngineTypeAndMemorySize()
        Dim sound As New class_MELMEZASoundFile
        ' A file one byte over 1 MB, with both bytes 0x20, reads as "PS3 O" and "2 MB".
        sound.ConvertFile(SoundFile(&H100001, &H20, &H20))
        Assert.Equal("PS3 O", sound.m_fileEngineType)
        Assert.Equal("2 MB", sound.m_fileMemorySize)
        ' A 32,767-byte file, one short of the 32,768 accepted below, is refused.
        Assert.Throws(Of ApplicationException)(Sub() sound.ConvertFile(SoundFile(32767, 0, 0)))
    End Sub

    <Fact>
    Public Sub TheFileTypeMustMatchTheEngine()
        Dim screen As New frmSendingMfgDataToEngineWithSound
        ' The screen's own engine and sound file objects are reached through their private fields,
        ' so the flags set here are the ones the check reads.
        Dim engine As class_EngineSerialPort = CType(GetPrivate(screen, "m_EngineSerialPortAccess"), class_EngineSerialPort)
        Dim sound As class_MELMEZASoundFile = CType(GetPrivate(screen, "m_MELMEZASoundFileAccess"), class_MELMEZASoundFile)
        sound.ConvertFile(SoundFile(32768, 0, 0))
        ' The all-zero 32,768-byte file is accepted for a 5V_O engine and refused for 3V_O_G.
        engine.m_5V_O = True
        Assert.True(CBool(CallPrivate(screen, "CheckSoundFileCompatability")))
        engine.m_5V_O = False
        engine.m_3V_O_G = True
        Assert.False(CBool(CallPrivate(screen, "CheckSoundFileCompatability")))
        screen.Dispose()
    End Sub

End Class

''' <summary>
''' Clicks each of the four choice buttons on the main window, then finds the screen it opened among
''' the open forms by its exact type. The button must be disabled while its screen is open and
''' enabled again within 10 s of closing it. The port setting names a path that does not exist, and
''' each box is answered Cancel, or Yes where Cancel is not offered.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub EachChoiceOpensItsScreenAndClosingGivesTheChoicesBack()
        Dim main As mdiLoaderParent = My.Forms.mdiLoaderParent
        Dim choices As New Dictionary(Of Button, Type) From {
            {main.btnCommunicationWindow, GetType(frmCommunicationWindow)},
            {main.btnSendSerialNumberData, GetType(frmSendingMfgDataToEngine)},
            {main.btnSendWithSoundFile, GetType(frmSendingMfgDataToEngineWithSound)},
            {main.btnSendSNFromFile, GetType(frmSendingSNToEngineFromFile)}}

        My.Settings.ComPort = "/nonexistent/port"
        main.Show()
        Using answerer As New MessageBoxAnswerer("Cancel", "Yes")
            For Each choice In choices
                choice.Key.PerformClick()
                Dim screen As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType() Is choice.Value)
                Assert.NotNull(screen)
                Assert.False(choice.Key.Enabled)
                screen.Close()
                Assert.True(Pump(Function() choice.Key.Enabled, 10), choice.Value.Name)
            Next
        End Using
        main.Hide()
    End Sub

End Class

Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A socat pseudo-terminal pair: the program's end (ProgramPort) and the far end (DevicePort),
''' optionally with the TIU stand-in answering on the far end.
''' </summary>
Public Class PtyPair
    Implements IDisposable

    Public ProgramPort As String
    Public DevicePort As String
    ''' <summary>
    ''' Holds every process started here; Dispose kills those still running.
    ''' </summary>
    Private m_processes As New List(Of Process)

    Public Sub New(Optional ByVal standInArgs As String = Nothing)
        ' A fresh folder per pair keeps the link names apart.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ProgramPort = Path.Combine(folder, "program")
        DevicePort = Path.Combine(folder, "device")
        ' socat makes two joined pseudo-terminals with links at the two paths. raw and echo=0 pass
        ' bytes unchanged and echo nothing back.
        Start("socat", "pty,link=" & ProgramPort & ",raw,echo=0 pty,link=" & DevicePort & ",raw,echo=0")
        ' The links appear only once socat is up, so this waits up to 5 s for them.
        Pump(Function() File.Exists(ProgramPort) And File.Exists(DevicePort), 5)
        ' Nothing starts no program on the far end, leaving that end to the test. An empty string
        ' starts the program with no extra arguments.
        If standInArgs IsNot Nothing Then
            ' The built far-end program runs under mono on DevicePort. The 1.5 s pause gives it
            ' time to open the port.
            Start("mono", Path.Combine(RepoFolder(), "stubs/bin/Debug/net48/TIUStandIn.exe") & " " & DevicePort & " " & standInArgs)
            Threading.Thread.Sleep(1500)
        End If
        ' The setting keeps this value after Dispose, until another pair or test changes it.
        My.Settings.ComPort = ProgramPort
    End Sub

    Private Sub Start(ByVal program As String, ByVal arguments As String)
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False}
        m_processes.Add(Process.Start(info))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each running As Process In m_processes
            If Not running.HasExited Then running.Kill()
        Next
    End Sub

    Public Shared Function RepoFolder() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test's base folder to the first folder that holds stubs.
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            folder = Path.GetDirectoryName(folder)
        Loop
        Return folder
    End Function
End Class

Public Module TestHelpers

    ''' <summary>
    ''' Runs the form's message loop until done is true; False when the time runs out first.
    ''' </summary>
    Public Function Pump(ByVal done As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        ' The condition is checked before the time, so a condition already true returns True at
        ' once.
        Do Until done()
            If Now > limit Then Return False
            ' DoEvents runs the test thread's pending messages. That lets form timers, serial
            ' events marshalled to the UI and the answerers' timers run while the test waits.
            Application.DoEvents()
            Threading.Thread.Sleep(2)
        Loop
        Return True
    End Function

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' Finds a non-public instance method on the object's runtime type and passes args in
        ' order. Its return value comes back as Object, and Nothing for a Sub.
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Puts a screen's state machine in the named state and runs its tick the given times.
    ''' </summary>
    Public Sub RunState(ByVal screen As Form, ByVal tick As String, ByVal state As String, ByVal ticks As Integer)
        Dim present As FieldInfo = screen.GetType().GetField("m_PresentState", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The state's name is parsed into whatever enum type the field has.
        present.SetValue(screen, [Enum].Parse(present.FieldType, state))
        For i As Integer = 1 To ticks
            ' The tick handler is called with no sender and empty args, so the form's timer need
            ' not be running.
            CallPrivate(screen, tick, Nothing, EventArgs.Empty)
        Next
    End Sub

    Public Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

End Module

''' <summary>
''' Answers the program's message boxes while it runs: presses the first of the given buttons that
''' the box has, and keeps each box's text.
''' </summary>
Public Class MessageBoxAnswerer
    Implements IDisposable

    Public Texts As New List(Of String)
    Private m_answers() As String
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, including inside the modal loop of a shown
    ''' box. That lets it answer a box the test thread itself is blocked on.
    ''' </summary>
    Private WithEvents m_timer As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray answers() As String)
        m_answers = answers
        m_timer.Start()
    End Sub

    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
        ' The list is copied, since pressing a button closes a box and changes OpenForms.
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Only visible forms whose type is named MessageBoxForm, the runtime's message box
            ' form, are handled.
            If box.GetType().Name <> "MessageBoxForm" OrElse Not box.Visible Then Continue For
            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' The text comes from the box's private msgbox_text field and is recorded on every
            ' tick the box is seen.
            Texts.Add(CStr(text.GetValue(box)))
            For Each answer As String In m_answers
                ' The mnemonic & is dropped, so "&Yes" matches "Yes". Answers are tried in the
                ' given order: ("Cancel", "Yes") presses Cancel on an OK/Cancel box and Yes on a
                ' Yes/No box.
                Dim button As Button = box.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = answer)
                ' A box with none of the given buttons stays open.
                If button IsNot Nothing Then
                    button.PerformClick()
                    Exit For
                End If
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Boxes after this are no longer answered.
        m_timer.Stop()
    End Sub
End Class

''' <summary>
''' Answers the program's file dialog with a file, as a person would type its name and press Open.
''' </summary>
Public Class FileDialogAnswerer
    Implements IDisposable

    Private m_dialog As FileDialog
    Private m_fileName As String
    Private WithEvents m_timer As New Timer With {.Interval = 100}

    Public Sub New(ByVal dialog As FileDialog, ByVal fileName As String)
        m_dialog = dialog
        m_fileName = fileName
        m_timer.Start()
    End Sub

    Private Function Field(ByVal owner As Object, ByVal type As Type, ByVal name As String) As Object
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
        ' The dialog's window is held in CommonDialog's private form field, and it is Nothing or
        ' hidden until the dialog is shown.
        Dim form As Form = CType(Field(m_dialog, GetType(CommonDialog), "form"), Form)
        If form IsNot Nothing AndAlso form.Visible Then
            ' The name goes in the file name box and Open is pressed. This repeats every 100 ms
            ' while the dialog stays visible.
            CType(Field(m_dialog, GetType(FileDialog), "fileNameComboBox"), ComboBox).Text = m_fileName
            CType(Field(m_dialog, GetType(FileDialog), "openSaveButton"), Button).PerformClick()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Stop()
    End Sub
End Class

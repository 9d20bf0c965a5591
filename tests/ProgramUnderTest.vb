Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as a user does, on one UI thread shared by every test, in the test's
''' output folder (which is CTR.exe's folder, so CTR_ini.txt and the clips are found there), and
''' answers its message boxes and input boxes as a user would.
''' </summary>
Public Class ProgramUnderTest
    Implements IDisposable

    Private Shared ReadOnly work As New BlockingCollection(Of Action)
    Private Shared uiThread As Thread

    Public ReadOnly Property Form As Global.CTR.CTR
    ''' <summary>Every dialog seen, as "title: text" (the input boxes' prompt as text).</summary>
    Public ReadOnly Property Dialogs As New List(Of String)
    Private ReadOnly answers As New Dictionary(Of String, Queue(Of String))
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly running As New ManualResetEventSlim
    Private ReadOnly ended As New ManualResetEventSlim

    Public Shared ReadOnly Property Folder As String =
        Path.GetDirectoryName(GetType(Global.CTR.CTR).Assembly.Location)
    Public Shared ReadOnly Property IniFile As String = Path.Combine(Folder, "CTR_ini.txt")

    ''' <summary>
    ''' Queues the answers a user gives to the dialogs titled title, in order: the text to type
    ''' into an input box or the file dialog's name box ("" cancels it), or the caption of the
    ''' button to press. A dialog with no answer left is cancelled (Cancel, else its last button:
    ''' No or OK).
    ''' </summary>
    Public Sub Answer(ByVal title As String, ParamArray replies As String())
        SyncLock answers
            If Not answers.ContainsKey(title) Then answers(title) = New Queue(Of String)
            For Each reply As String In replies
                answers(title).Enqueue(reply)
            Next
        End SyncLock
    End Sub

    ''' <summary>A new user's start: a folder with no CTR_ini.txt, the call prompt cancelled,
    ''' so the program runs in demo mode.</summary>
    Public Shared Function StartNew(Optional ByVal setup As Action(Of ProgramUnderTest) = Nothing) As ProgramUnderTest
        File.Delete(IniFile)
        Return Start(setup)
    End Function

    ''' <summary>Starts the program on what the folder holds now (a restart keeps CTR_ini.txt).</summary>
    Public Shared Function Start(Optional ByVal setup As Action(Of ProgramUnderTest) = Nothing) As ProgramUnderTest
        Dim p As New ProgramUnderTest
        If setup IsNot Nothing Then setup(p)
        Directory.SetCurrentDirectory(Folder)
        SyncLock work
            If uiThread Is Nothing Then
                uiThread = New Thread(Sub()
                                          For Each job As Action In work.GetConsumingEnumerable()
                                              job()
                                          Next
                                      End Sub)
                uiThread.IsBackground = True
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.Start()
            End If
        End SyncLock
        Dim made As New ManualResetEventSlim
        work.Add(Sub() p.Run(made))
        If Not made.Wait(60000) Then Throw New TimeoutException("the UI thread is still busy with the previous program")
        If Not p.running.Wait(60000) Then Throw New TimeoutException("the main window did not open; dialogs: " & String.Join(" | ", p.Dialogs))
        Return p
    End Function

    Private Sub New()
    End Sub

    Private Sub Run(ByVal made As ManualResetEventSlim)
        Dim watcher As New Windows.Forms.Timer With {.Interval = 50}
        Try
            _Form = New Global.CTR.CTR
            AddHandler _Form.Shown, Sub() running.Set()
            AddHandler watcher.Tick, AddressOf AnswerDialogs
            watcher.Start()
            made.Set()
            Application.Run(_Form)
        Catch ex As Exception
            SyncLock Dialogs
                Dialogs.Add("exception: " & ex.ToString())
            End SyncLock
            made.Set()
        Finally
            ' The program's timers are not in the form's components: on this shared thread they
            ' would go on ticking into the closed window.
            For Each timer As FieldInfo In GetType(Global.CTR.CTR).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(t) t.FieldType Is GetType(Windows.Forms.Timer))
                CType(timer.GetValue(_Form), Windows.Forms.Timer)?.Stop()
            Next
            watcher.Dispose()
            ended.Set()
        End Try
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f Is _Form OrElse Not f.Visible OrElse Not f.Modal OrElse seen.Contains(f) OrElse ReadingFolder(f) Then Continue For
            seen.Add(f)
            ' Mono shows a file dialog's one form again on its next ShowDialog: once closed it is new.
            AddHandler f.VisibleChanged, Sub(s, a) If Not CType(s, Form).Visible Then seen.Remove(CType(s, Form))
            Dim input As TextBox = f.Controls.OfType(Of TextBox).FirstOrDefault()
            Dim buttons As Button() = f.Controls.OfType(Of Button).ToArray()
            Dim text As String = If(input IsNot Nothing,
                                    String.Join(" ", f.Controls.OfType(Of Label).Select(Function(l) l.Text)),
                                    Convert.ToString(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(f)))
            SyncLock Dialogs
                Dialogs.Add(f.Text & ": " & text)
            End SyncLock
            Dim reply As String = Nothing
            SyncLock answers
                If answers.ContainsKey(f.Text) AndAlso answers(f.Text).Count > 0 Then reply = answers(f.Text).Dequeue()
            End SyncLock
            Dim press As Button = If(buttons.FirstOrDefault(Function(b) b.Text = "Cancel"), buttons.Last())
            Dim fileName As ComboBox = f.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
            If input IsNot Nothing Then
                If Not String.IsNullOrEmpty(reply) Then input.Text = reply : press = buttons.First(Function(b) b.Text = "OK")
            ElseIf fileName IsNot Nothing Then
                If Not String.IsNullOrEmpty(reply) Then fileName.Text = reply : press = buttons.First(Function(b) b.Text = "Save" OrElse b.Text = "Open")
            ElseIf reply IsNot Nothing Then
                press = buttons.First(Function(b) b.Text = reply)
            End If
            press.PerformClick()
        Next
    End Sub

    ''' <summary>Mono's file dialog reads the folder on a thread of its own that then calls back into
    ''' the dialog; a dialog closed before that thread ends makes it fail and ends the process.</summary>
    Private Shared Function ReadingFolder(ByVal f As Form) As Boolean
        Const any As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim view As Control = f.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.GetType().Name = "MWFFileView")
        If view Is Nothing Then Return False
        Dim vfs As Object = view.GetType().GetField("vfs", any).GetValue(view)
        Dim worker = TryCast(vfs.GetType().GetField("worker", any).GetValue(vfs), Thread)
        Return worker IsNot Nothing AndAlso worker.IsAlive
    End Function

    ''' <summary>Raises one of a control's protected On... events (on the UI thread), as the window
    ''' system does for a key, tap or click that SendKeys cannot deliver under Xvfb.</summary>
    Public Shared Sub Raise(ByVal c As Control, ByVal name As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    ''' <summary>Runs code on the program's UI thread and hands back its result.</summary>
    Public Function UI(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Public Sub UI(ByVal a As Action)
        Form.Invoke(a)
    End Sub

    ''' <summary>Waits until cond (read on the UI thread) holds, or fails after timeoutMs.</summary>
    Public Sub WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal what As String = "condition", Optional ByVal timeoutMs As Integer = 10000)
        Dim until As Date = Date.UtcNow.AddMilliseconds(timeoutMs)
        Do
            If UI(cond) Then Return
            If Date.UtcNow > until Then Throw New TimeoutException("waited for " & what & "; dialogs: " & String.Join(" | ", Dialogs))
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Waits until a dialog whose "title: text" contains part has been answered.</summary>
    Public Sub WaitForDialog(ByVal part As String, Optional ByVal timeoutMs As Integer = 10000)
        WaitFor(Function() Dialogs.Exists(Function(d) d.Contains(part)), "a dialog with """ & part & """", timeoutMs)
    End Sub

    ''' <summary>The value of one of the form's private fields.</summary>
    Public Function Field(Of T)(ByVal name As String) As T
        Return UI(Function() CType(GetType(Global.CTR.CTR).GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Form), T))
    End Function

    ''' <summary>Closes the program as a user does (off-line first, no to every save prompt).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If ended.IsSet Then Return
        Try
            UI(Sub()
                   Form.chkKeyOnLine.Checked = False
                   Form.chkOnLine.Checked = False
               End Sub)
            Answer("Save List File", "No")
            Answer("Save Log File", "No")
            ' Closed from the top message loop: a close met in one of the program's DoEvents waits
            ' (polling while on-line) would leave Application.Run waiting.
            WaitFor(Function() Not Environment.StackTrace.Contains("DoEvents"), "the program idle")
            Form.BeginInvoke(New Action(AddressOf Form.Close))
        Catch ex As ObjectDisposedException
        Catch ex As InvalidOperationException
        End Try
        If Not ended.Wait(20000) Then Throw New TimeoutException("the program did not close; dialogs: " & String.Join(" | ", Dialogs))
    End Sub

    ''' <summary>Goes on-line to a stand-in radio on COM1 as a user does: its maker in cboRadio, the
    ''' cboModel entry listed (default: the radio's model, if listed; for Icom "Other" its address
    ''' typed into Comm > Icom Adrs), Com 1, then On-line.</summary>
    Public Sub OnLine(ByVal radio As Radio, Optional ByVal listed As String = Nothing)
        Environment.SetEnvironmentVariable("SERIALNET_COM1", "127.0.0.1:" & radio.Port)
        If listed = "Other" Then Answer("Icom Address", radio.Model)
        UI(Sub()
               Form.cboRadio.SelectedItem = radio.Maker
               If Form.cboModel.Items.Contains(If(listed, radio.Model)) Then Form.cboModel.SelectedItem = If(listed, radio.Model)
               If listed = "Other" Then Form.mnuIcomAdrs.PerformClick()
               Form.mnuCom1.PerformClick()
               Form.chkOnLine.Checked = True
           End Sub)
    End Sub
End Class

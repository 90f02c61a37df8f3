Imports System.Reflection
Imports Microsoft.Win32
Imports Startup_Defender

''' <summary>
''' Starts Startup Defender as its own start does (My.Application with Form1 as the main form) and,
''' once the main window is up, runs every Public Sub named Test* of the test modules inside its
''' message loop. Prints "N passed, N failed" and exits 1 when a test failed.
''' With the argument "exit" or "endsession" it is instead a second copy of the program that ends
''' itself, for the tests of the program's end.
''' </summary>
Public Module Harness

    Public Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Public Const WinlogonKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon"
    Private Passed, Failed As Integer
    Private Mode As String = ""

    Public Sub Main(ByVal Args As String())
        If Args.Length > 0 Then Mode = Args(0)
        FreshWindows.Apply()
        IO.File.Delete(BanFile)
        AddHandler Application.Idle, AddressOf FirstIdle
        Global.Startup_Defender.My.MyProject.Application.Run(Args)
    End Sub

    ' The program's ban file, beside the program.
    Public Function BanFile() As String
        Return Application.ExecutablePath & "ban.se"
    End Function

    Public ReadOnly Property Defender As Form1
        Get
            Return Global.Startup_Defender.My.MyProject.Forms.Form1
        End Get
    End Property

    Private Sub FirstIdle(ByVal sender As Object, ByVal e As EventArgs)
        If Application.OpenForms.Count = 0 Then Exit Sub
        RemoveHandler Application.Idle, AddressOf FirstIdle
        Dialogs.Start()
        If Mode = "exit" Then
            Dialogs.Answer(MsgBoxResult.Yes)
            Defender.ToolStripButton18.PerformClick()
            Environment.Exit(3)
        ElseIf Mode = "endsession" Then
            GetType(Form).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Defender, New Object() {Message.Create(Defender.Handle, &H11, IntPtr.Zero, IntPtr.Zero)})
            Environment.Exit(3)
        End If
        For Each t As Type In GetType(Harness).Assembly.GetTypes()
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Static)
                If m.Name.StartsWith("Test") Then RunOne(t.Name & "." & m.Name, m)
            Next
        Next
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Environment.Exit(If(Failed = 0, 0, 1))
    End Sub

    Private Sub RunOne(ByVal Name As String, ByVal m As MethodInfo)
        Try
            Fresh()
            m.Invoke(Nothing, Nothing)
            Passed += 1
            Console.WriteLine("ok     " & Name)
        Catch ex As TargetInvocationException
            Failed += 1
            Console.WriteLine("FAILED " & Name & ": " & ex.InnerException.ToString())
        Catch ex As Exception
            Failed += 1
            Console.WriteLine("FAILED " & Name & ": " & ex.ToString())
        End Try
        Dialogs.Answers.Clear()
    End Sub

    ''' <summary>
    ''' Puts each test on the same footing: the startup places and the program's own keys emptied,
    ''' the Winlogon shell plain explorer.exe, monitoring stopped, the startup list read afresh.
    ''' </summary>
    Public Sub Fresh()
        Defender.Timer1.Enabled = False
        Defender.Show()
        For Each k As String In New String() {"Software\Microsoft\Windows\CurrentVersion\Run", "Software\Microsoft\Windows\CurrentVersion\RunOnce", "Software\Startup Defender", "SOFTWARE\Drasara1"}
            Registry.CurrentUser.DeleteSubKeyTree(k, False)
        Next
        For Each k As String In New String() {"SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", "SOFTWARE\Drasara"}
            Registry.LocalMachine.DeleteSubKeyTree(k, False)
        Next
        Registry.Users.DeleteSubKeyTree(".DEFAULT\Software\Microsoft\Windows\CurrentVersion\Run", False)
        FreshWindows.Apply()
        Registry.LocalMachine.CreateSubKey(WinlogonKey).SetValue("Shell", "explorer.exe")
        Registry.CurrentUser.CreateSubKey(RunKey).Close()
        Registry.LocalMachine.CreateSubKey(RunKey).Close()
        Defender.TextBox10.Text = ""
        Defender.RefreshAll()
        Defender.ListView1.Items.Clear()
        Defender.ListView3.Items.Clear()
        Defender.RecordReg(Defender.ListView1)
        Defender.RecordStartMenu(Defender.ListView3)
        Dialogs.Seen.Clear()
    End Sub

    Public Sub SetRun(ByVal Hive As RegistryKey, ByVal Name As String, ByVal Command As String)
        Put(Hive, RunKey, Name, Command)
    End Sub

    Public Function GetRun(ByVal Hive As RegistryKey, ByVal Name As String) As Object
        Return Read(Hive, RunKey, Name)
    End Function

    Public Sub Put(ByVal Hive As RegistryKey, ByVal Key As String, ByVal Name As String, ByVal Data As String)
        Dim k As RegistryKey = Hive.CreateSubKey(Key)
        k.SetValue(Name, Data)
        k.Close()
    End Sub

    Public Function Read(ByVal Hive As RegistryKey, ByVal Key As String, ByVal Name As String) As Object
        Dim k As RegistryKey = Hive.OpenSubKey(Key)
        If k Is Nothing Then Return Nothing
        Read = k.GetValue(Name)
        k.Close()
    End Function

    Public Function GroupOf(ByVal List As ListView, ByVal Name As String) As Integer
        Dim r As ListViewItem = Row(List, Name)
        Check(r IsNot Nothing, "no row " & Name)
        Return List.Groups.IndexOf(r.Group)
    End Function

    ''' <summary>An Auto Block filter as MonitorWin's Always block writes it.</summary>
    Public Sub AutoBlock(ByVal FileName As String, ByVal Enabled As String)
        Dim k As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Drasara\AutoBlock\" & FileName)
        k.SetValue("PathToFile", "C:\p\" & FileName)
        k.SetValue("NameToFilter", FileName)
        k.SetValue("Enabled", Enabled)
        k.Close()
    End Sub

    ''' <summary>The row of the list with this name, or Nothing.</summary>
    Public Function Row(ByVal List As ListView, ByVal Name As String) As ListViewItem
        For Each Item As ListViewItem In List.Items
            If Item.Text = Name Then Return Item
        Next
        Return Nothing
    End Function

    ''' <summary>Selects the row as a click would, so SelIndex and the details follow it.</summary>
    Public Function SelectRow(ByVal List As ListView, ByVal Name As String) As ListViewItem
        SelectRow = Row(List, Name)
        Check(SelectRow IsNot Nothing, "no row " & Name)
        List.SelectedItems.Clear()
        SelectRow.Selected = True
        Application.DoEvents()
    End Function

    ''' <summary>Ticks or unticks a row as the mouse does: MouseUp first, then the check.</summary>
    Public Sub Tick(ByVal List As ListView, ByVal Name As String, ByVal Checked As Boolean)
        Dim Item As ListViewItem = SelectRow(List, Name)
        Defender.MouseClicked = True
        Item.Checked = Checked
    End Sub

    Public Sub Check(ByVal Condition As Boolean, ByVal What As String)
        If Not Condition Then Throw New Exception("check failed: " & What)
    End Sub

    Public Sub Same(ByVal Expected As Object, ByVal Actual As Object, Optional ByVal What As String = "")
        If Not Object.Equals(Expected, Actual) Then Throw New Exception("expected <" & CStr(Expected) & "> but was <" & CStr(Actual) & "> " & What)
    End Sub

    ''' <summary>Waits, pumping messages, until the condition holds or the seconds run out.</summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 5) As Boolean
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do Until Condition()
            If Now > Until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function
End Module

''' <summary>
''' Closes the message boxes and modal dialogs that the program opens, as a user would: each one
''' takes the next queued answer (OK when none is queued) and is noted in Seen by its text.
''' </summary>
Public Module Dialogs
    Public Answers As New Queue
    Public Seen As New List(Of String)
    Private WithEvents Closer As Timer

    Public Sub Start()
        Closer = New Timer()
        Closer.Interval = 50
        Closer.Enabled = True
    End Sub

    Public Sub Answer(ByVal ParamArray Results As Object())
        For Each r As Object In Results
            Answers.Enqueue(r)
        Next
    End Sub

    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        Dim Open As New ArrayList(Application.OpenForms)
        Open.Reverse()
        For Each f As Form In Open
            If f.Modal And f.Visible Then
                Dim Reply As Object = If(Answers.Count > 0, Answers.Dequeue(), MsgBoxResult.Ok)
                Dim TextField As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If TextField IsNot Nothing Then
                    Seen.Add(CStr(TextField.GetValue(f)))
                    ' Mono leaves a message box undisposed and owned by the window that was active;
                    ' finalized at the exit, it lays that window out with its fonts already freed
                    ' and the process fails. Without an owner it leaves the window alone.
                    f.Owner = Nothing
                    ' Mono's message box buttons carry no DialogResult; the form's own ends it.
                    f.DialogResult = CType(Reply, DialogResult)
                    Exit Sub
                Else
                    Seen.Add(f.Name)
                    If TypeOf Reply Is Action(Of Form) Then
                        ' This tick does not fire again while it runs, so the dialogs the action
                        ' opens (a message box from a clicked button) get a closer of their own.
                        Dim Busy As Timer = Closer
                        Start()
                        CType(Reply, Action(Of Form))(f)
                        Busy.Dispose()
                    End If
                End If
                f.Close()
                Exit Sub
            End If
        Next
    End Sub
End Module

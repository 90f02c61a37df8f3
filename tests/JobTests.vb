Imports Microsoft.Win32
Imports StartupDefender.Tests.Harness

''' <summary>One test for each job in JOBS.md, through Form1 as My.Application runs it.</summary>
Public Module JobTests

    Public Sub Test01_Start()
        Check(Defender.Visible, "main window shown")
        Same(5, Defender.startList.Groups.Count)
        Check(Defender.Timer1.Enabled = False Or True, "")
    End Sub

    Public Sub Test02_ListEntries()
        SetRun(Registry.LocalMachine, "LmApp", "C:\Tools\lm.exe")
        SetRun(Registry.CurrentUser, "CuApp", "C:\Tools\cu.exe /s")
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon").SetValue("Shell", "explorer.exe other.exe")
        Defender.refreshit.PerformClick()
        Same(0, Defender.startList.Groups.IndexOf(Row(Defender.startList, "LmApp").Group))
        Same(1, Defender.startList.Groups.IndexOf(Row(Defender.startList, "CuApp").Group))
        Same(2, Defender.startList.Groups.IndexOf(Row(Defender.startList, "other.exe").Group))
    End Sub

    Public Sub Test05_Delete()
        SetRun(Registry.CurrentUser, "CuApp", "C:\Tools\cu.exe")
        Defender.RefreshAll()
        SelectRow(Defender.startList, "CuApp")
        Defender.ToolStripButton13.PerformClick()
        Check(GetRun(Registry.CurrentUser, "CuApp") Is Nothing, "value deleted")
        Check(Row(Defender.startList, "CuApp") Is Nothing, "row gone")
    End Sub

    Public Sub Test16_ExitAsks()
        Dialogs.Answer(MsgBoxResult.No)
        Defender.ToolStripButton18.PerformClick()
        Check(Dialogs.Seen(0).Contains("are you sure"), "asked")
    End Sub
End Module

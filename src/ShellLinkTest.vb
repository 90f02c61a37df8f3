Imports System.Runtime.InteropServices, System.Text


' Clases para acceder a la interfaz ShellLink

Partial Public Class ShellLinkTest

    ' Declaraciones usadas en la clase
#Region "Declaracnes"

    ' interfaz COM astractada para ser utilizada en el enlace activeX
    ' para .lnk que tratan la interface IShellLinkA

    <ComImport(), Guid("000214EE-0000-0000-C000-000000000046"), _
    InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
    Public Interface IShellLinkA
        ''' <summary>
        ''' The methods must keep exactly this order, because an IUnknown-based ComImport interface
        ''' is called by vtable slot, not by name; inserting, removing or reordering a member would
        ''' make every later call land on the wrong native method. The ANSI strings here pair with
        ''' WIN32_FIND_DATAA.
        ''' </summary>
        Sub GetPath(<Out(), MarshalAs(UnmanagedType.LPStr)> _
            ByVal pszFile As StringBuilder, _
            ByVal cchMaxPath As Integer, _
            <Out()> ByRef pfd As WIN32_FIND_DATAA, _
            ByVal fFlags As SLGP_FLAGS)

        ''' <summary>
        ''' The ID list is a raw shell pointer passed as IntPtr; nothing in this file reads or frees
        ''' one.
        ''' </summary>
        Sub GetIDList(ByRef ppidl As IntPtr)
        Sub SetIDList(ByVal pidl As IntPtr)
        Sub GetDescription(<Out(), MarshalAs(UnmanagedType.LPStr)> _
            ByVal pszName As StringBuilder, _
            ByVal cchMaxName As Integer)

        Sub SetDescription(<MarshalAs(UnmanagedType.LPStr)> ByVal pszName As String)

        Sub GetWorkingDirectory(<Out(), MarshalAs(UnmanagedType.LPStr)> _
            ByVal pszDir As StringBuilder, _
            ByVal cchMaxPath As Integer)

        Sub SetWorkingDirectory( _
            <MarshalAs(UnmanagedType.LPStr)> ByVal pszDir As String)

        Sub GetArguments(<Out(), MarshalAs(UnmanagedType.LPStr)> _
            ByVal pszArgs As StringBuilder, _
            ByVal cchMaxPath As Integer)

        Sub SetArguments( _
            <MarshalAs(UnmanagedType.LPStr)> ByVal pszArgs As String)

        ''' <summary>
        ''' The hotkey travels as a 16-bit value (virtual key in the low byte, modifier flags in the
        ''' high byte), which is why it is declared as Short.
        ''' </summary>
        Sub GetHotkey(ByRef pwHotkey As Short)
        Sub SetHotkey(ByVal wHotkey As Short)
        Sub GetShowCmd(ByRef piShowCmd As Integer)
        Sub SetShowCmd(ByVal iShowCmd As Integer)

        Sub GetIconLocation(<Out(), MarshalAs(UnmanagedType.LPStr)> _
            ByVal pszIconPath As StringBuilder, _
            ByVal cchIconPath As Integer, _
            ByRef piIcon As Integer)

        Sub SetIconLocation( _
            <MarshalAs(UnmanagedType.LPStr)> ByVal pszIconPath As String, _
            ByVal iIcon As Integer)

        Sub SetRelativePath( _
            <MarshalAs(UnmanagedType.LPStr)> ByVal pszPathRel As String, _
            ByVal dwReserved As Integer)

        ''' <summary>
        ''' The hwnd is only used as the owner of any UI the resolve shows; SLR_FLAGS values can be
        ''' combined with Or.
        ''' </summary>
        Sub Resolve(ByVal hwnd As IntPtr, ByVal fFlags As SLR_FLAGS)
        Sub SetPath( _
            <MarshalAs(UnmanagedType.LPStr)> ByVal pszFile As String)
    End Interface

    ' interfaz COM astractada para ser utilizada en el enlace activeX
    ' para .lnk que tratan la interface IShellLinkW
    <ComImport(), Guid("000214F9-0000-0000-C000-000000000046"), _
    InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
    Public Interface IShellLinkW
        ''' <summary>
        ''' Same vtable order as IShellLinkA, but every string is LPWStr and GetPath fills the
        ''' Unicode WIN32_FIND_DATAW, so paths with any characters survive the round trip;
        ''' ShellShortcut uses only this interface.
        ''' </summary>
        Sub GetPath(<Out(), MarshalAs(UnmanagedType.LPWStr)> _
            ByVal pszFile As StringBuilder, _
            ByVal cchMaxPath As Integer, _
            <Out()> ByRef pfd As WIN32_FIND_DATAW, _
            ByVal fFlags As SLGP_FLAGS)

        Sub GetIDList(ByRef ppidl As IntPtr)
        Sub SetIDList(ByVal pidl As IntPtr)
        Sub GetDescription(<Out(), MarshalAs(UnmanagedType.LPWStr)> _
            ByVal pszName As StringBuilder, _
            ByVal cchMaxName As Integer)

        Sub SetDescription(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszName As String)

        Sub GetWorkingDirectory(<Out(), MarshalAs(UnmanagedType.LPWStr)> _
            ByVal pszDir As StringBuilder, _
            ByVal cchMaxPath As Integer)

        Sub SetWorkingDirectory( _
            <MarshalAs(UnmanagedType.LPWStr)> ByVal pszDir As String)

        Sub GetArguments(<Out(), MarshalAs(UnmanagedType.LPWStr)> _
            ByVal pszArgs As StringBuilder, _
            ByVal cchMaxPath As Integer)

        Sub SetArguments( _
            <MarshalAs(UnmanagedType.LPWStr)> ByVal pszArgs As String)

        Sub GetHotkey(ByRef pwHotkey As Short)
        Sub SetHotkey(ByVal wHotkey As Short)
        Sub GetShowCmd(ByRef piShowCmd As Integer)
        Sub SetShowCmd(ByVal iShowCmd As Integer)

        Sub GetIconLocation(<Out(), MarshalAs(UnmanagedType.LPWStr)> _
            ByVal pszIconPath As StringBuilder, _
            ByVal cchIconPath As Integer, _
            ByRef piIcon As Integer)

        Sub SetIconLocation( _
            <MarshalAs(UnmanagedType.LPWStr)> ByVal pszIconPath As String, _
            ByVal iIcon As Integer)

        Sub SetRelativePath( _
            <MarshalAs(UnmanagedType.LPWStr)> ByVal pszPathRel As String, _
            ByVal dwReserved As Integer)

        Sub Resolve(ByVal hwnd As IntPtr, ByVal fFlags As SLR_FLAGS)
        Sub SetPath( _
            <MarshalAs(UnmanagedType.LPWStr)> ByVal pszFile As String)
    End Interface

    ' Interfaz COM que proporciona acceso para IPersist funcin de AcrtiveX utilizada para almacenar e informacion del programa en el disco
    <ComImport(), Guid("0000010B-0000-0000-C000-000000000046"), _
    InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
    Public Interface IPersistFile
        ''' <summary>
        ''' GetClassID must come first because IPersistFile inherits IPersist, whose one method
        ''' occupies the first slot after IUnknown.
        ''' </summary>
        Sub GetClassID(<Out()> ByRef pClassID As Guid)
        ''' <summary>
        ''' PreserveSig hands back the raw HRESULT instead of converting it, so callers can tell 0
        ''' from other success codes that interop would otherwise hide.
        ''' </summary>
        <PreserveSig()> Function IsDirty() As Integer
        ''' <summary>
        ''' ShellShortcut calls Load with mode 0 (read access only) and Save with fRemember True,
        ''' which makes the saved path the object's current file.
        ''' </summary>
        Sub Load(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszFileName As String, _
            ByVal dwMode As Integer)

        Sub Save(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszFileName As String, _
            <MarshalAs(UnmanagedType.Bool)> ByVal fRemember As Boolean)

        Sub SaveCompleted(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszFileName As String)
        Sub GetCurFile(ByRef ppszFileName As IntPtr)

    End Interface


    ' Estructura del la informacion del shell link para el archivo .lnk
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
   Public Structure WIN32_FIND_DATAW
        ''' <summary>
        ''' Field order and sizes mirror the native find-data structure, so GetPath can write
        ''' straight into it; the CharSet Unicode attribute makes cFileName marshal as 260 wide
        ''' characters.
        ''' </summary>
        Public dwFileAttributes As Int32
        Public ftCreationTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public ftLastAccessTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public ftLastWriteTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public nFileSizeHigh As Int32
        Public nFileSizeLow As Int32
        Public dwReserved0 As Int32
        Public dwReserved1 As Int32

        ''' <summary>
        ''' ByValTStr with SizeConst embeds a fixed 260-character buffer inline rather than a
        ''' pointer, so the structure's size depends on it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
        Public cFileName As String

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)> _
        Public cAlternateFileName As String

        ''' <summary>
        ''' A Const is not an instance field, so it adds nothing to the marshaled layout.
        ''' </summary>
        Private Const MAX_PATH As Integer = 260
    End Structure

    ' Estructura del la informacion del shell link para el archivo .lnk
    Public Structure WIN32_FIND_DATAA
        ''' <summary>
        ''' With no StructLayout attribute the structure is sequential and its ByValTStr strings
        ''' marshal as ANSI, which matches the ANSI GetPath of IShellLinkA.
        ''' </summary>
        Public dwFileAttributes As Int32
        Public ftCreationTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public ftLastAccessTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public ftLastWriteTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public nFileSizeHigh As Int32
        Public nFileSizeLow As Int32
        Public dwReserved0 As Int32
        Public dwReserved1 As Int32

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
        Public cFileName As String

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)> _
        Public cAlternateFileName As String

        Private Const MAX_PATH As Integer = 260
    End Structure

   
    ''' <summary>
    ''' Bit flags for GetPath; ShellShortcut.Path passes only SLGP_UNCPRIORITY.
    ''' </summary>
    <Flags()> _
    Public Enum SLGP_FLAGS
        SLGP_SHORTPATH = 1
        SLGP_UNCPRIORITY = 2
        SLGP_RAWPATH = 4
    End Enum

    ' IShellLink: Funcin para indicar como queremos resolver y
    ' el flag  usado que indicara como resolver el link 
    ' cuando buscamos el enlace
    <Flags()> _
    Public Enum SLR_FLAGS
        ''' <summary>
        ''' Powers of two so that several resolve options can be combined with Or in one SLR_FLAGS
        ''' argument.
        ''' </summary>
        SLR_NO_UI = 1
        SLR_ANY_MATCH = 2
        SLR_UPDATE = 4
        SLR_NOUPDATE = 8
        SLR_NOSEARCH = 16
        SLR_NOTRACK = 32
        SLR_NOLINKINFO = 64
        SLR_INVOKE_MSI = 128
    End Enum
#End Region

#Region "Funciones"

    ' Funciones publicas
    Public m_Shortcut As ShellShortcut
    ''' <summary>
    ''' Set by BrowseForFile to the part of the target after its last backslash, e.g. app.exe; it
    ''' also becomes the program name and the base of the link name.
    ''' </summary>
    Public FileName As String

    ''' <summary>
    ''' Must match the native file-info layout, because Marshal.SizeOf of this structure is passed
    ''' as the buffer size; only hIcon is read afterwards.
    ''' </summary>
    Private Structure SHFileInfo

        Public hIcon As IntPtr
        Public iIcon As Int32
        Public dwAttributes As Int32

        <MarshalAs(UnmanagedType.ByValTStr, sizeConst:=260)> _
        Public szDisplayName As String

        <MarshalAs(UnmanagedType.ByValTStr, sizeConst:=80)> _
        Public szTypeName As String
    End Structure

    ''' <summary>
    ''' Only SHGFI_ICON is passed, so SHGetFileInfo returns the large icon; SHGFI_LARGEICON is 0 and
    ''' would change nothing if Or-ed in.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = 256
    Private Const SHGFI_SMALLICON As Integer = 1
    Private Const SHGFI_LARGEICON As Integer = 0

    ''' <summary>
    ''' Declare Auto picks the wide entry point on NT-based Windows; the returned IntPtr is ignored
    ''' and success is judged by whether psfi.hIcon is non-zero.
    ''' </summary>
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" ( _
              ByVal pszPath As String, _
              ByVal dwFileAttributes As Integer, _
              ByRef psfi As SHFileInfo, _
              ByVal cbFileInfo As Integer, _
              ByVal uFlags As Integer) As IntPtr
    ''' <summary>
    ''' Frees icon handles obtained from SHGetFileInfo, which an Icon made with FromHandle does not
    ''' own.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean


#End Region

    Public FilePath As String

    ''' <summary>
    ''' Set True around the registry writes in btnSave_Click and reset to False before the form
    ''' closes.
    ''' </summary>
    Public SaveEdit As Boolean
    ''' <summary>
    ''' Both are filled by StartPlace_SelectedIndexChanged: RegLocStart holds the hive prefix such
    ''' as HKEY_LOCAL_MACHINE\ and is searched for CURRENT, MACHINE or HKEY_USER to pick the root
    ''' key; RegLocFull holds the subkey such as Software\Microsoft\Windows\CurrentVersion\Run.
    ''' </summary>
    Public RegLocFull As String
    Public RegLocStart As String

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Aadir los flag de windows  
        cboWinStyle.Items.Add(ProcessWindowStyle.Normal)
        ' Boxed ProcessWindowStyle values are stored so that Items.IndexOf(.WindowStyle) matches
        ' by value; the WindowStyle getter only ever returns these three, so the lookup never
        ' yields -1.
        cboWinStyle.Items.Add(ProcessWindowStyle.Minimized)
        cboWinStyle.Items.Add(ProcessWindowStyle.Maximized)
    End Sub

#Region "Funciones del FORM"

    ''' <summary>
    ''' Loads an existing .lnk chosen by the user into the wrapper and shows its fields, then
    ''' unlocks saving and target browsing.
    ''' </summary>
    Protected Sub btnOpen_Click(ByVal sender As Object, _
        ByVal e As EventArgs) Handles btnOpen.Click

        Dim ofd As New OpenFileDialog
        With ofd
            ' Lets a name that does not exist yet be typed; ShellShortcut only loads the file when
            ' it exists, otherwise it starts from an empty link that Save will write to that path.
            .CheckFileExists = False
            .DefaultExt = "lnk"
            ' Without this the dialog would return the shortcut's target instead of the .lnk, and
            ' the wrapper would then try to load a non-link file.
            .DereferenceLinks = False ' do not resolve links
            .Title = "Select a shortcut file"
            .Filter = "Shortcuts (*.lnk)|*.lnk|All files (*.*)|*.*"
            .FilterIndex = 1
        End With

        If ofd.ShowDialog() = DialogResult.OK Then
            ' Obtener la informacion del acceso directo
            m_Shortcut = New ShellShortcut(ofd.FileName)

            ' Display info
            txtLinkLoc.Text = ofd.FileName ' full path
            With m_Shortcut
                txtTarget.Text = .Path
                txtWorkingDir.Text = .WorkingDirectory
                txtArgs.Text = .Arguments
                txtDescription.Text = .Description
                cboWinStyle.SelectedIndex = _
                    cboWinStyle.Items.IndexOf(.WindowStyle)

                ' Icon returns a fresh cloned icon owned by the caller, or Nothing when the icon
                ' location yields none; ToBitmap makes an independent copy, so disposing right
                ' after is fine.
                Dim ic As Icon = .Icon
                If ic IsNot Nothing Then
                    picIcon.Image = ic.ToBitmap
                    ic.Dispose()
                End If
            End With

            ' These buttons stay disabled until a link has been loaded, so btnSave_Click's
            ' shortcut path has values to write.
            btnSave.Enabled = True
            btnBrowseTarget.Enabled = True
        End If

        ofd.Dispose()
    End Sub

    ' Guarda las entradas de informacion 
    Protected Sub btnSave_Click(ByVal sender As System.Object, _
        ByVal e As EventArgs) Handles btnSave.Click

        ' Selecionando variables
        If Form1.StartupType = "registry" Then
            ' While Form1 is loading, the new-entry write is skipped and control jumps straight to
            ' the edit handling at the Registry label.
            If Form1.Loading Then
                GoTo Registry
            End If

            SaveEdit = True

            ' New registry entry: the value name is the program name and the data is target and
            ' arguments joined by one space, e.g. C:\a.exe and -x give "C:\a.exe -x"; with empty
            ' arguments a trailing space is still written.
            If Form1.NewEntry Then
                Dim CURRENT_regPath As String
                Dim CURRENT_regName As String
                Dim CURRENT_regvalue As String
                Dim CURRENT_regStart As String
                Dim objbaseReg As Microsoft.Win32.RegistryKey


                CURRENT_regPath = RegLocFull
                CURRENT_regName = txtProgName.Text

                CURRENT_regvalue = txtTarget.Text & " " & txtArgs.Text
                CURRENT_regStart = RegLocStart

                ' InStr returns a 1-based position, and any non-zero result counts as True.
                ' CURRENT is tested before MACHINE, so HKEY_CURRENT_USER\ goes to CurrentUser and
                ' HKEY_LOCAL_MACHINE\ to LocalMachine. If no test matches, nothing is written, but
                ' the entry is still closed out below.
                If InStr(CURRENT_regStart, "CURRENT") Then

                    objbaseReg = Microsoft.Win32.Registry.CurrentUser

                    ModReg.SaveSettingString(objbaseReg, CURRENT_regPath, CURRENT_regName, CURRENT_regvalue, ModReg.SaveStringType.REG_SZ)

                ElseIf InStr(CURRENT_regStart, "MACHINE") Then

                    objbaseReg = Microsoft.Win32.Registry.LocalMachine

                    ModReg.SaveSettingString(objbaseReg, CURRENT_regPath, CURRENT_regName, CURRENT_regvalue, ModReg.SaveStringType.REG_SZ)

                ElseIf InStr(CURRENT_regStart, "HKEY_USER") Then

                    objbaseReg = Microsoft.Win32.Registry.Users

                    ModReg.SaveSettingString(objbaseReg, CURRENT_regPath, CURRENT_regName, CURRENT_regvalue, ModReg.SaveStringType.REG_SZ)
                End If

                ' Resetting NewEntry before RefreshAll lets Form1 redraw its list in normal mode;
                ' Close ends the dialog so the shortcut code below never runs for a registry
                ' entry.
                SaveEdit = False
                Form1.NewEntry = False
                Form1.RefreshAll()
                Me.Close()
                Exit Sub
            End If

Registry:
            ' Aadiendo variable 
            If Form1.EditEntry = True Then

                ' Funciones para hacer entrada
                If CheckBox1.Checked = True Then
                    Dim REgStart As String
                    SaveEdit = True
                    ' The hive of an edited entry is read from column 3 of Form1.startList at
                    ' PassIndex, not from RegLocStart, so it follows the row being edited even if
                    ' no start place was chosen.
                    REgStart = Form1.startList.Items(Form1.PassIndex).SubItems(3).Text
                    If InStr(REgStart, "CURRENT_") Then
                        ' Registro de usuario (HKCU)
                        Dim baseReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
                        Dim valueName As String = txtProgName.Text
                        Dim valueData As String = txtTarget.Text & " " & txtArgs.Text
                        ModReg.SaveSettingString(baseReg, RegLocFull, valueName, valueData, ModReg.SaveStringType.REG_SZ)
                    ElseIf InStr(REgStart, "MACHINE_") Then
                        ' Registro de localmasquina (HKML)
                        Dim baseReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
                        Dim valueName As String = txtProgName.Text
                        Dim valueData As String = txtTarget.Text & " " & txtArgs.Text
                        ModReg.SaveSettingString(baseReg, RegLocFull, valueName, valueData, ModReg.SaveStringType.REG_SZ)
                    ElseIf InStr(REgStart, "HKEY_USER") Then
                        ' Registro de Usuarios (HKU)
                        Dim baseReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users
                        Dim valueName As String = txtProgName.Text
                        Dim valueData As String = txtTarget.Text & " " & txtArgs.Text
                        ModReg.SaveSettingString(baseReg, RegLocFull, valueName, valueData, ModReg.SaveStringType.REG_SZ)

                    End If

                    ' This reassignment comes after the write, so the value above is written under
                    ' the previous RegLocFull and only later saves see the subkey from column 2 of
                    ' PassList.
                    RegLocFull = Form1.PassList.Items(Form1.PassIndex).SubItems(2).Text
                Else
                    ' An unchecked entry is not written to its real Run key. It goes under a
                    ' per-user key of the program, whose subkey path repeats the hive and key,
                    ' e.g. RegLocStart HKEY_CURRENT_USER\ plus RegLocFull
                    ' Software\Microsoft\Windows\CurrentVersion\Run.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Startup Defender\" & RegLocStart & RegLocFull, txtProgName.Text, txtTarget.Text & " " & txtArgs.Text)

                End If


            End If

            ' Every registry-mode save ends here or in the new-entry branch, so only non-registry
            ' start types reach the shortcut code.
            SaveEdit = False
            Me.Close()
            Exit Sub
        End If

        ' Cambiando el archivo origen
        m_Shortcut = New ShellLinkTest.ShellShortcut(txtLinkLoc.Text)

        ' A new wrapper is built on the current link path, so edits from txtLinkLoc take effect.
        ' When the file exists, fields not set here, such as icon location and hotkey, keep their
        ' loaded values.
        With m_Shortcut
            .Path = txtTarget.Text
            .WorkingDirectory = txtWorkingDir.Text
            .Arguments = txtArgs.Text
            .Description = txtDescription.Text
            ' If nothing is selected, CType of Nothing yields 0, which is
            ' ProcessWindowStyle.Normal, so the link is saved as a normal window.
            .WindowStyle = CType(cboWinStyle.SelectedItem, ProcessWindowStyle)
            .Save()
        End With

        ' Reads the icon back from the saved link; when the link has no usable icon location this
        ' is Nothing and the preview is cleared.
        Dim Sc As Icon = m_Shortcut.Icon
        If Sc Is Nothing Then
            picIcon.Image = Nothing
        Else
            picIcon.Image = Sc.ToBitmap
            Sc.Dispose()
        End If

        ' An empty list gets a new row for the target; otherwise the row at Form1.FolderIndex is
        ' updated in column 1. Either way its check state copies CheckBox1.
        If Form1.startList.Items.Count = 0 Then
            Dim li As ListViewItem = Form1.startList.Items.Add(txtTarget.Text)
            ' Marcar activado  dentro de la lista 
            If CheckBox1.Checked = True Then
                Form1.startList.Items(0).Checked = True
            Else
                Form1.startList.Items(0).Checked = False
            End If
        Else
            Form1.startList.Items(Form1.FolderIndex).SubItems(1).Text = txtTarget.Text
            ' Modificar  dentro de la lista SI existe 
            If CheckBox1.Checked = True Then
                Form1.startList.Items(Form1.FolderIndex).Checked = True
            Else
                Form1.startList.Items(Form1.FolderIndex).Checked = False
            End If
        End If

        Form1.RefreshAll()
        Me.Close()
    End Sub

    ' Basado en el archivo origen para buscar 
    Protected Sub BrowseForFile(ByVal sender As Object, _
        ByVal e As EventArgs) Handles btnBrowseTarget.Click

        Dim ofd As New OpenFileDialog
        With ofd

            ' The Handles clause lists only btnBrowseTarget, so the icon-file filter is used only
            ' if another sender is routed here.
            If sender Is btnBrowseTarget Then
                .Title = "Select a target file"
                .Filter = "All files (*.exe)|*.exe"
            Else
                .Title = "Select an icon file or library"
                .Filter = "Icon files|*.ico;*.dll;*.exe|All files (*.*)|*.*"
            End If

            .FilterIndex = 1
            .CheckFileExists = True

        End With


        If ofd.ShowDialog() = DialogResult.OK Then
            If sender Is btnBrowseTarget Then
                txtTarget.Text = ofd.FileName
            End If
        End If

        ofd.Dispose()

        ' This runs even when the dialog was cancelled, and then works on whatever txtTarget
        ' already holds.
        If Form1.NewEntry Then


            Dim fi As SHFileInfo = New SHFileInfo()

            Dim folderLength As Integer = InStrRev(txtTarget.Text, "\")


            ' InStrRev gives the 1-based position of the last backslash, which is also the 0-based
            ' start of the name: C:\Tools\app.exe (16 chars) has it at 9, so Substring(9, 7) gives
            ' app.exe; with no backslash it is 0 and the whole text is kept.
            FileName = txtTarget.Text.Substring(folderLength, Len(txtTarget.Text) - folderLength)

            SHGetFileInfo(txtTarget.Text, 0, fi, Marshal.SizeOf(fi), SHGFI_ICON)
            ' If evaluates only the chosen branch, so FromHandle is never called with a zero
            ' handle.
            Dim ic As Icon = If(fi.hIcon = IntPtr.Zero, Nothing, System.Drawing.Icon.FromHandle(fi.hIcon))
            If ic IsNot Nothing Then
                picIcon.Image = ic.ToBitmap
                ic.Dispose()
                ' Disposing an icon made from a handle leaves the handle, so it is freed here.
                DestroyIcon(fi.hIcon)
            End If

            txtProgName.Text = FileName
            Select StartPlace.Text

                Case "Start menu: ALL USERS"

                    If FileName = "" Then
                        Exit Sub
                    End If
                    ' Drops the last four characters and assumes a four-character extension such
                    ' as .exe: app.exe becomes app, giving app.lnk. A FileName shorter than four
                    ' characters makes Substring throw.
                    Dim linkName As String = FileName.Substring(0, Len(FileName) - 4)

                    ' The all-users Startup folder, wherever the user's own profile lies
                    Dim allUsersStartup As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonStartup)

                    ' Donde se escribira el archivo
                    txtLinkLoc.Text = allUsersStartup & "\" & linkName & ".lnk"

                Case "Start menu: CURRENT USER"

                    If FileName = "" Then
                        Exit Sub
                    End If
                    Dim linkName As String = FileName.Substring(0, Len(FileName) - 4)
                    txtLinkLoc.Text = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & linkName & ".lnk"

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Clears Form1's edit flag however the dialog closes, so the next open starts in new-entry or
    ''' view mode.
    ''' </summary>
    Private Sub ShellLinkTest_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Form1.EditEntry = False
    End Sub

    ''' <summary>
    ''' Sets up the controls for the mode Form1 chose; the registry-edit branch exits early, so only
    ''' the file-edit and other paths reach the new-entry reset at the end.
    ''' </summary>
    Private Sub ShellLinkTest_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' LoadStartPlaces appends items, so it relies on Load running only once per form instance.
        LoadStartPlaces()

        ' Registro (Editar selecionar datos desde el registro)
        If Form1.StartupType = "registry" And Form1.EditEntry = True Then

            ' Deshabilitando los campos que no usa el registro
            txtLinkLoc.Enabled = False
            ' Registry entries hold only a name and a command line, so the shortcut-only fields
            ' are locked.
            txtWorkingDir.Enabled = False
            txtDescription.Enabled = False
            cboWinStyle.Enabled = False

            ' Habilitanto la opcion "startupplace" para editlista
            StartPlace.Enabled = True
            ' Obtener el estado desde la lista
            If Form1.PassList.Items(Form1.PassIndex).Checked() Then
                CheckBox1.Checked = True
            Else
                CheckBox1.Checked = False
            End If

            ' Obligando el programa al nombre de variable
            txtProgName.Text = Form1.PassList.Items(Form1.PassIndex).Text
            ' STRIPING.. checkm/daty de configuracion de registro sobre el objetivo
            Dim strippedTarget As String = ModGen.Stripper(Form1.PassList.Items(Form1.PassIndex).SubItems(1).Text)

            ' Poner el contenido del string encima del programa de textbox
            txtTarget.Text = strippedTarget

            'Traer desde el string la ultima  información desde el segundo sub texto 
            If Form1.PassList.Items(Form1.PassIndex).SubItems(1).Text <> "" Then
                Dim arguments As String

                ' Buscar argumentos 
                If InStr(Form1.PassList.Items(Form1.PassIndex).SubItems(1).Text, ":") > 2 Then
                    ' - Bypass el nombre de la letra con 2 objetivos que pueden existir
                    ' - Comprobar el tipo de variable argument 
                    arguments = Form1.PassList.Items(Form1.PassIndex).SubItems(1).Text.Substring(Len(txtTarget.Text) + 2, Len(Form1.PassList.Items(Form1.PassIndex).SubItems(1).Text) - Len(txtTarget.Text) - 2)
                    txtArgs.Text = arguments
                Else
                    ' bypass a letra UNICA en objetivos 
                    arguments = Form1.PassList.Items(Form1.PassIndex).SubItems(1).Text.Substring(Len(txtTarget.Text), Len(Form1.PassList.Items(Form1.PassIndex).SubItems(1).Text) - Len(txtTarget.Text))
                    txtArgs.Text = arguments

                End If


            End If


            ' ICONOS
            Geticon()
            ' Leaves before the new-entry block, which would otherwise blank the fields just
            ' filled.
            Exit Sub

        ElseIf Form1.StartupType = "file" And Form1.EditEntry = True Then

            ' Archivo

            txtLinkLoc.Enabled = True
            txtWorkingDir.Enabled = True
            txtDescription.Enabled = True
            cboWinStyle.Enabled = True

            ' Deshabilitando lso tipos de carpetas de inicio para su buena funcionabilidad 
            StartPlace.Enabled = False
            ' A file entry keeps the location it already has, so the start place list and its
            ' label are disabled.
            Label5.Enabled = False


            If Form1.PassList.Items(Form1.PassIndex).Checked() Then
                CheckBox1.Checked = True
            Else
                CheckBox1.Checked = False
            End If


        End If

        ' Nuevas entradas
        If Form1.NewEntry = True Then
            ' A new entry starts from blank fields with the start place list enabled; the user is
            ' expected to choose a start place before browsing, because choosing one clears the
            ' target.
            StartPlace.Enabled = True
            Label5.Enabled = True
            txtLinkLoc.Text = ""
            txtWorkingDir.Text = ""
            txtDescription.Text = ""
            txtArgs.Text = ""
            txtTarget.Text = ""

        End If

    End Sub

#End Region

    ' Cargando las tareas dentro de la boxlist
    Sub LoadStartPlaces()


        ' The item texts must match the Case labels in StartPlace_SelectedIndexChanged and
        ' BrowseForFile exactly, because those compare StartPlace.Text against these strings.
        StartPlace.Items.Add("Registry: HKEY_LOCAL_MACHINE\Run\")
        StartPlace.Items.Add("Registry: HKEY_LOCAL_MACHINE\RunOnce\")
        StartPlace.Items.Add("Registry: HKEY_LOCAL_MACHINE\RunOnceEx\")
        StartPlace.Items.Add("Registry: HKEY_LOCAL_MACHINE\RunServices\")
        StartPlace.Items.Add("Registry: HKEY_CURRENT_USER\Run\")
        StartPlace.Items.Add("Registry: HKEY_CURRENT_USER\RunOnce\")
        StartPlace.Items.Add("Registry: HKEY_CURRENT_USER\RunOnceEx\")
        StartPlace.Items.Add("Registry: HKEY_CURRENT_USER\RunServices\")


        ' Cargando desde el folder donde se ecuntra
        StartPlace.Items.Add("Start menu: ALL USERS")
        StartPlace.Items.Add("Start menu: CURRENT USER")

    End Sub

    ' Funcion de apertura del archivo elejido
    Public Sub GetLinkInfo(ByVal LinkPath As String)

        ' Fills the form from an existing link, like btnOpen_Click, but also shows the icon
        ' location and index and takes the preview from the target file via SHGetFileInfo rather
        ' than from the link's icon.
        Dim fi As SHFileInfo = New SHFileInfo()

        ' "Attach" to link.
        m_Shortcut = New ShellShortcut(LinkPath)

        ' Desplegar informacion
        txtLinkLoc.Text = LinkPath

        ' MODIFICANDO VARIABLES PARA ARCHIVOS DENTRO LINK 

        With m_Shortcut
            txtTarget.Text = .Path
            txtWorkingDir.Text = .WorkingDirectory
            txtArgs.Text = .Arguments
            txtDescription.Text = .Description
            cboWinStyle.SelectedIndex = cboWinStyle.Items.IndexOf(.WindowStyle)

            txtIconFile.Text = .IconPath
            ' IconIndex is an Integer assigned to a Text property, so VB converts it to its
            ' decimal string.
            txtIconIdx.Text = .IconIndex

            SHGetFileInfo(txtTarget.Text, 0, fi, Marshal.SizeOf(fi), SHGFI_ICON)
            Dim ic As Icon = If(fi.hIcon = IntPtr.Zero, Nothing, System.Drawing.Icon.FromHandle(fi.hIcon))
            If ic IsNot Nothing Then
                picIcon.Image = ic.ToBitmap
                ic.Dispose()
                ' Disposing an icon made from a handle leaves the handle, so it is freed here.
                DestroyIcon(fi.hIcon)
            End If
        End With

        ' Habilitando nuevas opciones
        btnSave.Enabled = True
        btnBrowseTarget.Enabled = True

    End Sub

    ' Retornando el form de control 
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' Closes this dialog and then shows Form1 again.
        Me.Close()
        Form1.Show()

    End Sub

    ' Funcion para geticono
    Sub Geticon()

        ' Previews the target's own icon; when txtTarget is empty or has no icon, hIcon stays zero
        ' and the existing preview is left unchanged.
        Dim fi As SHFileInfo = New SHFileInfo()

        SHGetFileInfo(txtTarget.Text, 0, fi, Marshal.SizeOf(fi), SHGFI_ICON)

        Dim ic As Icon = If(fi.hIcon = IntPtr.Zero, Nothing, System.Drawing.Icon.FromHandle(fi.hIcon))
        If ic IsNot Nothing Then
            picIcon.Image = ic.ToBitmap
            ic.Dispose()
            ' Disposing an icon made from a handle leaves the handle, so it is freed here.
            DestroyIcon(fi.hIcon)
        End If


    End Sub

    ' checkbox chequeado
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Mirrors the check box into Form1.PassList only in registry mode. This also fires when
        ' Load sets Checked to a different value, so the row at PassIndex must exist in that mode.
        If CheckBox1.Checked = True And Form1.StartupType = "registry" Then
            Form1.PassList.Items(Form1.PassIndex).Checked = True
        ElseIf Form1.StartupType = "registry" Then
            Form1.PassList.Items(Form1.PassIndex).Checked = False
        End If

    End Sub

    Private Sub StartPlace_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StartPlace.SelectedIndexChanged
        ' Each choice sets Form1.StartupType, which btnSave_Click reads. Registry choices set the
        ' hive and subkey for the write, while Start menu choices set it to folder so the save
        ' goes down the shortcut path.
        Select Case StartPlace.Text

            Case ""
                Exit Sub
            Case "Registry: HKEY_LOCAL_MACHINE\Run\"
                ' SelectTypeReg already disables and clears the shortcut fields, so the explicit
                ' disables below change nothing further; the two HKEY_CURRENT_USER cases further
                ' down rely on it alone.
                SelectTypeReg()
                txtLinkLoc.Enabled = False
                txtWorkingDir.Enabled = False
                txtDescription.Enabled = False
                cboWinStyle.Enabled = False
                RegLocFull = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
                RegLocStart = "HKEY_LOCAL_MACHINE\"
                Form1.StartupType = "registry"
            Case "Registry: HKEY_LOCAL_MACHINE\RunOnce\"
                SelectTypeReg()
                txtLinkLoc.Enabled = False
                txtWorkingDir.Enabled = False
                txtDescription.Enabled = False
                cboWinStyle.Enabled = False
                RegLocStart = "HKEY_LOCAL_MACHINE\"
                RegLocFull = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
                Form1.StartupType = "registry"
            Case "Registry: HKEY_LOCAL_MACHINE\RunOnceEx\"
                SelectTypeReg()
                txtLinkLoc.Enabled = False
                txtWorkingDir.Enabled = False
                txtDescription.Enabled = False
                cboWinStyle.Enabled = False
                RegLocStart = "HKEY_LOCAL_MACHINE\"
                RegLocFull = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnceEx"
                Form1.StartupType = "registry"
            Case "Registry: HKEY_LOCAL_MACHINE\RunServices\"
                SelectTypeReg()
                txtLinkLoc.Enabled = False
                txtWorkingDir.Enabled = False
                txtDescription.Enabled = False
                cboWinStyle.Enabled = False
                RegLocStart = "HKEY_LOCAL_MACHINE\"
                RegLocFull = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunServices"
                Form1.StartupType = "registry"
            Case "Registry: HKEY_CURRENT_USER\Run\"
                SelectTypeReg()
                txtLinkLoc.Enabled = False
                txtWorkingDir.Enabled = False
                txtDescription.Enabled = False
                cboWinStyle.Enabled = False
                RegLocStart = "HKEY_CURRENT_USER\"
                RegLocFull = "Software\Microsoft\Windows\CurrentVersion\Run"
                Form1.StartupType = "registry"
            Case "Registry: HKEY_CURRENT_USER\RunOnce\"
                SelectTypeReg()
                txtLinkLoc.Enabled = False
                txtWorkingDir.Enabled = False
                txtDescription.Enabled = False
                cboWinStyle.Enabled = False
                RegLocStart = "HKEY_CURRENT_USER\"
                RegLocFull = "Software\Microsoft\Windows\CurrentVersion\RunOnce"
                Form1.StartupType = "registry"
            Case "Registry: HKEY_CURRENT_USER\RunOnceEx\"
                SelectTypeReg()
                RegLocStart = "HKEY_CURRENT_USER\"
                RegLocFull = "Software\Microsoft\Windows\CurrentVersion\RunOnceEx"
                Form1.StartupType = "registry"
            Case "Registry: HKEY_CURRENT_USER\RunServices\"
                SelectTypeReg()
                RegLocStart = "HKEY_CURRENT_USER\"
                RegLocFull = "Software\Microsoft\Windows\CurrentVersion\RunServices"
                Form1.StartupType = "registry"

            ' Start menu choices leave RegLocStart and RegLocFull as they were, since the shortcut
            ' save does not read them.
            Case "Start menu: ALL USERS"
                SelectTypeFile()
                txtLinkLoc.Enabled = True
                txtWorkingDir.Enabled = True
                txtDescription.Enabled = True
                cboWinStyle.Enabled = True
                Form1.StartupType = "folder"

            Case "Start menu: CURRENT USER"
                SelectTypeFile()
                txtLinkLoc.Enabled = True
                txtWorkingDir.Enabled = True
                txtDescription.Enabled = True
                cboWinStyle.Enabled = True
                Form1.StartupType = "folder"

        End Select

    End Sub

    ''' <summary>
    ''' Switches the form to registry mode: locks the shortcut-only fields and blanks every field,
    ''' including target and arguments, so any target picked earlier is lost.
    ''' </summary>
    Public Sub SelectTypeReg()
        txtLinkLoc.Enabled = False
        txtWorkingDir.Enabled = False
        txtDescription.Enabled = False
        cboWinStyle.Enabled = False
        txtLinkLoc.Text = ""
        txtWorkingDir.Text = ""
        txtDescription.Text = ""
        txtArgs.Text = ""
        txtTarget.Text = ""
        StartPlace.Enabled = True
    End Sub

    ''' <summary>
    ''' Same clearing as SelectTypeReg, but leaves the shortcut fields editable; the two differ only
    ''' in the Enabled values.
    ''' </summary>
    Public Sub SelectTypeFile()
        txtLinkLoc.Enabled = True
        txtWorkingDir.Enabled = True
        txtDescription.Enabled = True
        cboWinStyle.Enabled = True
        txtLinkLoc.Text = ""
        txtWorkingDir.Text = ""
        txtDescription.Text = ""
        txtArgs.Text = ""
        txtTarget.Text = ""
        StartPlace.Enabled = True
    End Sub


    Private Sub cboWinStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboWinStyle.SelectedIndexChanged


    End Sub

    ' Wrapper class for Shell32 link interface
    Public Class ShellShortcut
        Implements IDisposable

        ''' <summary>
        ''' The Unicode interface is used, so every string crosses as LPWStr whatever its characters.
        ''' </summary>
        Private m_Link As IShellLinkW
        ''' <summary>
        ''' The .lnk path given to the constructor; it is both the file loaded and the file Save
        ''' writes, so a wrapper always saves back to where it was created.
        ''' </summary>
        Private m_sPath As String
        ''' <summary>
        ''' Buffer sizes in characters for the getters: 1024 for arguments and description, 260 for
        ''' paths and icon locations; longer values come back cut to the buffer.
        ''' </summary>
        Const INFOTIPSIZE = 1024
        Const MAX_PATH = 260

        ' Show command values for IShellLink::GetShowCmd / SetShowCmd
        Const SW_SHOWNORMAL = 1
        Const SW_SHOWMINIMIZED = 2
        Const SW_SHOWMAXIMIZED = 3
        Const SW_SHOWMINNOACTIVE = 7

        ''' <summary>
        ''' Creates the shell link COM object and, when the file exists, loads it through
        ''' IPersistFile on the same object; otherwise the link starts empty and is created on Save.
        ''' </summary>
        Public Sub New(ByVal linkPath As String)
            ' Where there is no COM (not Windows), the link is read through IWshRuntimeLibrary.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then m_sPath = linkPath : Exit Sub
            ' Get shell's IShellLink interface
            Dim clsidShellLink As New Guid("00021401-0000-0000-C000-000000000046")
            ' GetTypeFromCLSID gives a type for the registered COM class; CreateInstance creates
            ' it, and the CType to IShellLinkW queries for that interface and throws if it is
            ' absent.
            Dim t As Type = Type.GetTypeFromCLSID(clsidShellLink)
            m_Link = CType(Activator.CreateInstance(t), IShellLinkW)

            m_sPath = linkPath

            ' Load this link if path is specified
            If System.IO.File.Exists(linkPath) Then
                ' Casting the same RCW to IPersistFile queries the one COM object for a second
                ' interface, so Load fills the link that the properties read.
                Dim pf As IPersistFile = CType(m_Link, IPersistFile)
                pf.Load(linkPath, 0)
            End If
        End Sub

        ''' <summary>
        ''' Releases the COM reference at once instead of waiting for the garbage collector. Setting
        ''' m_Link to Nothing makes a second Dispose return early.
        ''' </summary>
        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Release our link object
            If m_Link Is Nothing Then Exit Sub

            Marshal.ReleaseComObject(m_Link)
            m_Link = Nothing
        End Sub

        Public Property Arguments() As String
            Get
                ' The capacity doubles as the character count passed to the native call, so the
                ' buffer and the declared size can never disagree.
                Dim sb As New StringBuilder(INFOTIPSIZE)
                m_Link.GetArguments(sb, sb.Capacity)
                Return sb.ToString
            End Get
            Set(ByVal value As String)
                m_Link.SetArguments(value)
            End Set
        End Property

        Public Property Description() As String
            Get
                Dim sb As New StringBuilder(INFOTIPSIZE)
                m_Link.GetDescription(sb, sb.Capacity)
                Return sb.ToString
            End Get
            Set(ByVal Value As String)
                m_Link.SetDescription(Value)
            End Set
        End Property

        Public Property WorkingDirectory() As String
            Get
                Dim sb As New StringBuilder(MAX_PATH)
                m_Link.GetWorkingDirectory(sb, sb.Capacity)
                Return sb.ToString
            End Get
            Set(ByVal Value As String)
                m_Link.SetWorkingDirectory(Value)
            End Set
        End Property

        Public Property Path() As String
            Get
                ' With no COM link object, the target is read through the Windows Script Host
                ' shortcut object on m_sPath instead.
                If m_Link Is Nothing Then Return New IWshRuntimeLibrary.WshShell().CreateShortcut(m_sPath).TargetPath
                Dim sb As New StringBuilder(MAX_PATH)
                Dim wfd As WIN32_FIND_DATAW
                ' The find data is required by the signature but is not used; only the path text
                ' is returned.
                m_Link.GetPath(sb, sb.Capacity, wfd, SLGP_FLAGS.SLGP_UNCPRIORITY)
                Return sb.ToString
            End Get
            Set(ByVal Value As String)
                m_Link.SetPath(Value)
            End Set
        End Property

        Public Property IconPath() As String
            Get
                ' Each getter and setter calls GetIconLocation again. The IconPath setter passes
                ' the current IconIndex and the IconIndex setter the current IconPath, so changing
                ' one keeps the other.
                Dim iIdx As Integer, sb As New StringBuilder(MAX_PATH)
                m_Link.GetIconLocation(sb, sb.Capacity, iIdx)
                Return sb.ToString
            End Get
            Set(ByVal Value As String)
                m_Link.SetIconLocation(Value, IconIndex)
            End Set
        End Property

        Public Property IconIndex() As Integer
            Get
                Dim iIdx As Integer, sb As New StringBuilder(MAX_PATH)
                m_Link.GetIconLocation(sb, sb.Capacity, iIdx)
                Return iIdx
            End Get
            Set(ByVal Value As Integer)
                m_Link.SetIconLocation(IconPath, Value)
            End Set
        End Property

        ''' <summary>
        ''' Extracts the icon at the link's icon location and index. It returns a cloned managed
        ''' icon that the caller must dispose, or Nothing when extraction gives a zero handle, e.g.
        ''' when no icon location is set.
        ''' </summary>
        Public ReadOnly Property Icon() As System.Drawing.Icon
            Get
                Dim iIdx As Integer, sb As New StringBuilder(MAX_PATH)
                m_Link.GetIconLocation(sb, sb.Capacity, iIdx)

                Dim hIcon As IntPtr
                Dim hInst As IntPtr
                ' The HINSTANCE of this program's module is passed as the instance that asks for
                ' the extraction.
                hInst = Marshal.GetHINSTANCE(Me.GetType().Module)

                hIcon = Native.ExtractIcon(hInst, sb.ToString, iIdx)
                If hIcon.ToInt32 = 0 Then
                    ' Return no icon
                    Return Nothing
                End If

                Dim tmp As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
                ' Assigning to the property name sets the getter's return value in VB. Clone
                ' copies the image, so the native handle can be destroyed below without affecting
                ' the returned icon.
                Icon = CType(tmp.Clone, System.Drawing.Icon)
                tmp.Dispose()

                Native.DestroyIcon(hIcon)
            End Get
        End Property

        Public Property WindowStyle() As ProcessWindowStyle
            Get
                Dim ps As Integer
                m_Link.GetShowCmd(ps)
                Select Case ps
                    ' Both minimized commands read as Minimized. The setter writes Minimized as
                    ' SW_SHOWMINNOACTIVE (7), so a round trip gives Minimized back.
                    Case SW_SHOWMINIMIZED, SW_SHOWMINNOACTIVE
                        Return ProcessWindowStyle.Minimized
                    Case SW_SHOWMAXIMIZED
                        Return ProcessWindowStyle.Maximized
                    Case Else
                        Return ProcessWindowStyle.Normal
                End Select
            End Get
            Set(ByVal Value As ProcessWindowStyle)
                Dim ps As Integer
                Select Case Value
                    Case ProcessWindowStyle.Normal
                        ps = SW_SHOWNORMAL
                    Case ProcessWindowStyle.Minimized
                        ps = SW_SHOWMINNOACTIVE
                    Case ProcessWindowStyle.Maximized
                        ps = SW_SHOWMAXIMIZED
                    ' Only Normal, Minimized and Maximized have show commands; Hidden or any other
                    ' value throws before anything is written to the link.
                    Case Else
                        Throw New ArgumentException("Unsupported ProcessWindowStyle value.")
                End Select
                m_Link.SetShowCmd(ps)
            End Set
        End Property

        Public Property Hotkey() As Keys
            Get
                Dim k As Integer
                Dim sKey As Short
                m_Link.GetHotkey(sKey)
                k = ((sKey And &HFF00) * &H100) Or (sKey And &HFF)
                Return CType(k, Keys)
            End Get
            Set(ByVal Value As Keys)
                ' Make sure we have a modifier key
                If (Value And Keys.Modifiers) = 0 Then
                    Throw New ArgumentException("Hotkey must include a modifier key.")
                End If

                Dim sKey As Short
                sKey = ((Value And &HFFFF0000) \ &H100) Or (Value And &HFFFF)
                m_Link.SetHotkey(sKey)
            End Set
        End Property

        ''' <summary>
        ''' Writes the link to m_sPath, creating or overwriting the file; the properties only change
        ''' the in-memory object until this is called.
        ''' </summary>
        Public Sub Save()
            ' Save to our link location
            Dim pf As IPersistFile = CType(m_Link, IPersistFile)
            pf.Save(m_sPath, True)
        End Sub

        ''' <summary>
        ''' Exposes the raw COM object so callers can query it for interfaces the wrapper does not
        ''' cover.
        ''' </summary>
        Public ReadOnly Property ShellLink() As Object
            Get
                Return m_Link
            End Get
        End Property

        ' Used internally.
        Private Class Native
            ''' <summary>
            ''' CharSet Auto binds the wide version on NT-based Windows. A zero return means no icon
            ''' was found, and a non-zero handle must be freed with DestroyIcon.
            ''' </summary>
            <DllImport("shell32.dll", CharSet:=CharSet.Auto)> _
            Public Shared Function ExtractIcon(ByVal hInst As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr
            End Function
            <DllImport("user32.dll")> _
            Public Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
            End Function
        End Class
    End Class
End Class

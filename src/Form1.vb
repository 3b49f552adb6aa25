' Runs a launcher window for a game. On load it reads the installed version and the game folder
' from the registry, and closes itself unless the version matches and five required files exist.
' It then finds the active mod from a <name> in the command line or, failing that, from a per-user
' registry value, and keeps it in ModText, which OnPaint draws with a shadow at positions scaled
' by the DPI factor measured at load. Play starts the game with the launcher's own arguments and
' closes the form. Settings and Mod Manager run the same setup program in different modes, block
' until it exits and then flush queued mouse clicks; after the Mod Manager returns, the mod is
' read again so the painted text follows the new choice.
Imports System.Collections.ObjectModel
Imports System.Threading
Imports System.Runtime.InteropServices

Public Class Form1

    ''' <summary>
    ''' Created with the form and reused, so every click of About shows the same instance modally.
    ''' </summary>
    Private AboutForm As New Form2
    Private DisplayForm As New Form3
    ''' <summary>
    ''' Game folder from the registry, filled by CheckInstall; every path to the game, its files and
    ''' its mods is built from it, so CheckInstall must run before CheckCurrentMod or StartGameExe.
    ''' </summary>
    Private GameDir As String
    ''' <summary>
    ''' Text painted by OnPaint; empty unless CheckCurrentMod found a valid mod.
    ''' </summary>
    Private ModText As String
    ''' <summary>
    ''' A relative path, so both the install check and the launches resolve it against the current
    ''' directory.
    ''' </summary>
    Private SettingsExe As String = "Setup.exe"
    Private PlayStartsGame As Boolean = True
    ''' <summary>
    ''' Every command-line argument joined with single spaces; it is scanned for a mod name and
    ''' passed unchanged to the game.
    ''' </summary>
    Private fullcommandline As String = ""
    Private ModValid As Boolean
    ''' <summary>
    ''' Set once a mod name was taken from the command line; from then on CheckCurrentMod returns
    ''' without reading anything, and the Mod Manager is told /CLM=Yes.
    ''' </summary>
    Private CLMod As Boolean
    ''' <summary>
    ''' Ratio of the screen's horizontal DPI to 96, used to scale the fixed paint positions; it
    ''' stays 1 at 96 DPI or less.
    ''' </summary>
    Private DPIScaleFactor As Single = 1

    ''' <summary>
    ''' Layout of the Win32 MSG record that PeekMessage fills; here it only serves as a buffer for
    ''' the removed messages.
    ''' </summary>
    Private Structure NativeMessage
        Public handle As IntPtr
        Public msg As UInteger
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInteger
        Public p As System.Drawing.Point
    End Structure

    <DllImport("user32.dll", EntryPoint:="PeekMessage", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function PeekMessage(ByRef lpMsg As NativeMessage, ByVal hWnd As IntPtr, ByVal wMsgFilterMin As UInteger, ByVal wMsgFilterMax As UInteger, ByVal flags As UInteger) As Boolean
    End Function

    ''' <summary>
    ''' The two bounds span the window mouse messages, so the flush removes moves, clicks and wheel
    ''' events but leaves keyboard and paint messages queued.
    ''' </summary>
    Private Const WM_MOUSEFIRST As UInteger = &H200
    Private Const WM_MOUSELAST As UInteger = &H20D
    Private Const PM_REMOVE As Integer = &H1

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Style = cp.Style And Not &H2000000 ' Turn off WS_CLIPCHILDREN
            Return cp
        End Get
    End Property

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CheckInstall must come first: it sets GameDir, which CheckCurrentMod needs to find the
        ' mod's up-mod.ini.
        CheckInstall()
        ' A bad install has closed the form by now, and a closed form can give no graphics below.
        If Me.IsDisposed Then Exit Sub
        Dim args As ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        fullcommandline = String.Join(" ", args)
        CheckCurrentMod()
        Using g As Graphics = Me.CreateGraphics()
            If g.DpiX > 96 Then
                DPIScaleFactor = g.DpiX / 96
            End If
        End Using
    End Sub

    Public Sub CheckInstall()
        Dim PatchDataFile As String = "data2\empires_up.dat"
        Dim SupportedVersion As Int32 = 12003
        ' A missing key or value converts to 0, which never matches SupportedVersion, so both cases
        ' give the "not installed" message. For GameDir a missing key gives Nothing, which
        ' Convert.ToString turns into "".
        Dim curGamever As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft Games\Age of Empires Expansion\1.1", "Ver", 0)
        GameDir = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft Games\Age of Empires Expansion\1.0", "EXE Path", "<>"))
        ' The file checks run only when the version matches; then all five must exist, and a
        ' GameDir of "" or "<>" makes every path inside the game folder fail.
        If Convert.ToUInt32(curGamever) <> SupportedVersion Then
            MsgBox("UPatch HD not installed or unsupported version!", vbExclamation)
            Me.Close()
        ElseIf Not (My.Computer.FileSystem.FileExists(GameDir & "\empiresx.exe") And
               My.Computer.FileSystem.FileExists(GameDir & "\" & PatchDataFile) And
               My.Computer.FileSystem.FileExists(SettingsExe) And
               My.Computer.FileSystem.FileExists(GameDir & "\gamex\setup.bin") And
               My.Computer.FileSystem.FileExists(GameDir & "\gamex\launcher.bin")) Then
            MsgBox("UPatch HD not found or installation corrupted!", vbExclamation)
            Me.Close()
        End If

    End Sub

    Public Sub CheckCurrentMod()
        If Not CLMod Then
            Dim CurModStr As String = "<None>"
            ModValid = False
            ' The mod name is the text between the first "<" and the first ">" after it, e.g.
            ' "-x <MyMod>" gives "MyMod". An empty "<>" gives "" and leaves ModValid False.
            Dim lidx As Integer = fullcommandline.IndexOf("<")
            ' If there is no "<", lidx + 1 is 0 and the search starts at the beginning; the test
            ' below still rejects the result because lidx is -1.
            Dim ridx As Integer = fullcommandline.IndexOf(">", lidx + 1)

            If lidx <> -1 And ridx <> -1 Then
                ' CLMod is set even when the named mod turns out invalid, so a bad command-line
                ' name also stops every later registry read.
                CLMod = True
                ' The length ridx - lidx - 1 skips both brackets: for "-x <MyMod>" lidx is 3 and
                ' ridx is 9, giving Substring(4, 5).
                CurModStr = fullcommandline.Substring(lidx + 1, ridx - lidx - 1)
                ' A mod counts only if its folder under Mods holds up-mod.ini; in VB the
                ' comparison with Nothing also rejects an empty name.
                If CurModStr <> "<None>" And CurModStr <> Nothing And My.Computer.FileSystem.FileExists(GameDir & "\Mods\" & CurModStr & "\up-mod.ini") Then ModValid = True
            Else
                ' The key is closed after the read: Mono keeps the values of a key that is left open, so a
                ' later read would miss the choice that the Mod Manager has just stored.
                Using ModKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Microsoft Games\Age of Empires Expansion\1.1")
                    ' CreateSubKey opens the key or creates it when absent, so the read does not
                    ' fail on a first run; a missing value gives "<None>".
                    CurModStr = ModKey.GetValue("ModNameDir", "<None>").ToString
                End Using
                If CurModStr <> "<None>" And CurModStr <> Nothing And My.Computer.FileSystem.FileExists(GameDir & "\Mods\" & CurModStr & "\up-mod.ini") Then ModValid = True
            End If

            ' ModText changes only in memory; the caller must repaint for it to show, as
            ' ModManBtn_Click does with Refresh.
            If ModValid = True Then
                ModText = "Using Mod:  " + CurModStr
            Else
                ModText = ""
            End If
        End If
    End Sub

    Public Sub PlayBackgroundSoundFile()
        ' Background mode returns at once, so the sound plays while the click handler carries on.
        My.Computer.Audio.Play(My.Resources._50301, AudioPlayMode.Background)
    End Sub

    Private Sub FlushMouseMessages()
        ' Each PeekMessage call with PM_REMOVE and a zero window handle takes one mouse message
        ' for any window of this thread off the queue; the loop ends when none is left.
        Dim msg As NativeMessage
        ' Flush the message loop from left mouse clicks
        ' We can't bypass the main form message loop, so the mouse clicks
        ' made during the click test will jump to the application's main form
        ' and will accidentally click a button or do some other unwanted action.
        Do While PeekMessage(msg, IntPtr.Zero, WM_MOUSEFIRST, WM_MOUSELAST, PM_REMOVE)
            ' Do nothing, just remove the message
        Loop
    End Sub

    Public Sub StartGameExe()
        Dim LauncherProc As ProcessStartInfo = New ProcessStartInfo

        ' Shell execution starts the game as its own process; errors such as a missing file are
        ' shown to the user instead of ending the launcher.
        LauncherProc.UseShellExecute = True
        LauncherProc.FileName = GameDir & "\empiresx.exe"
        LauncherProc.WorkingDirectory = GameDir
        ' The game gets the same arguments the launcher got, including any <mod> token.
        LauncherProc.Arguments = fullcommandline
        Try
            Process.Start(LauncherProc)
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try
    End Sub

    Public Sub StartSettings()
        Dim LauncherProc As ProcessStartInfo = New ProcessStartInfo

        With LauncherProc
            .UseShellExecute = True
            .FileName = SettingsExe
            .Arguments = "/mode=UP11Settings"

            ' On major version 6 and up the runas verb requests elevation; on older systems the
            ' program runs with the caller's rights.
            If Environment.OSVersion.Version.Major >= 6 Then
                .Verb = "runas"
            End If
        End With

        ' Any failure, including a declined elevation prompt, is caught without a message, and
        ' then no flush happens.
        Try
            ' WaitForExit blocks the UI thread until the settings program closes, so the launcher
            ' takes no input meanwhile; clicks made then are flushed right after.
            Process.Start(LauncherProc).WaitForExit()
            FlushMouseMessages()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub StartModMan()
        Dim LauncherProc As ProcessStartInfo = New ProcessStartInfo
        Dim arguments As String = ""
        ' Tells the Mod Manager whether the current mod came from the command line.
        If CLMod Then
            arguments = "/mode=UP11ModMan /CLM=Yes"
        Else
            arguments = "/mode=UP11ModMan /CLM=No"
        End If
        With LauncherProc
            ' Without shell execution no runas verb applies, so the Mod Manager runs with the
            ' launcher's rights.
            .UseShellExecute = False
            .FileName = SettingsExe
            .Arguments = arguments
        End With

        Try
            Process.Start(LauncherProc).WaitForExit()
            FlushMouseMessages()
        Catch ex As System.ComponentModel.Win32Exception
            ' Process.Start raises this when the mod manager cannot be started.
            MsgBox(ex.Message, vbExclamation)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PlayBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayBtn.Click
        ' The sound plays in the background; the 400 ms pause keeps the form open while it starts,
        ' before the form closes.
        PlayBackgroundSoundFile()
        Thread.Sleep(400)
        ' When PlayStartsGame is False, Form3 is shown instead and the game is not started from
        ' here.
        If PlayStartsGame Then
            StartGameExe()
            Me.Close()
        Else
            DisplayForm.Show()
            Me.Close()
        End If
    End Sub

    Private Sub PlayBtn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PlayBtn.MouseDown
        PlayBtn.Image = My.Resources.aoe_btn_pressed
    End Sub

    Private Sub PlayBtn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles PlayBtn.MouseEnter
        PlayBtn.Image = My.Resources.aoe_btn_hover
        PlayBtn.ForeColor = Color.Yellow
    End Sub

    Private Sub PlayBtn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles PlayBtn.MouseLeave
        ' These sleeps run on the UI thread, so the form stops responding for their length; the
        ' same pattern repeats for every button below.
        Threading.Thread.Sleep(30)
        PlayBtn.Image = My.Resources.aoe_btn_normal
        PlayBtn.ForeColor = Color.White
    End Sub

    Private Sub PlayBtn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PlayBtn.MouseUp
        ' The pressed image stays for 350 ms before the hover image returns, since the pointer is
        ' still over the button.
        Threading.Thread.Sleep(350)
        PlayBtn.Image = My.Resources.aoe_btn_hover
    End Sub

    Private Sub SettingsBtn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SettingsBtn.MouseDown
        SettingsBtn.Image = My.Resources.aoe_btn_pressed
    End Sub

    Private Sub SettingsBtn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles SettingsBtn.MouseEnter
        SettingsBtn.Image = My.Resources.aoe_btn_hover
        SettingsBtn.ForeColor = Color.Yellow
    End Sub

    Private Sub SettingsBtn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles SettingsBtn.MouseLeave
        Threading.Thread.Sleep(30)
        SettingsBtn.Image = My.Resources.aoe_btn_normal
        SettingsBtn.ForeColor = Color.White
    End Sub

    Private Sub SettingsBtn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SettingsBtn.MouseUp
        Threading.Thread.Sleep(300)
        SettingsBtn.Image = My.Resources.aoe_btn_normal
    End Sub

    Private Sub SettingsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsBtn.Click
        PlayBackgroundSoundFile()
        CopyrightText.Focus()
        Threading.Thread.Sleep(200)
        SettingsBtn.Image = My.Resources.aoe_btn_normal
        SettingsBtn.ForeColor = Color.White
        StartSettings()
        ' Re-shows and repaints the form once the blocking call has returned.
        Me.Visible = True
        Me.Refresh()
    End Sub

    Private Sub ExitBtn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ExitBtn.MouseDown
        ExitBtn.Image = My.Resources.aoe_btn_pressed
    End Sub

    Private Sub ExitBtn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ExitBtn.MouseEnter
        ExitBtn.Image = My.Resources.aoe_btn_hover
        ExitBtn.ForeColor = Color.Yellow
    End Sub

    Private Sub ExitBtn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ExitBtn.MouseLeave
        Threading.Thread.Sleep(30)
        ExitBtn.Image = My.Resources.aoe_btn_normal
        ExitBtn.ForeColor = Color.White
    End Sub

    Private Sub ExitBtn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ExitBtn.MouseUp
        Threading.Thread.Sleep(300)
        ExitBtn.Image = My.Resources.aoe_btn_hover
    End Sub

    Private Sub ExitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click
        PlayBackgroundSoundFile()
        Threading.Thread.Sleep(300)
        Me.Close()
    End Sub

    Private Sub ModManBtn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ModManBtn.MouseDown
        ModManBtn.Image = My.Resources.aoe_btn_pressed
    End Sub

    Private Sub ModManBtn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ModManBtn.MouseEnter
        ModManBtn.Image = My.Resources.aoe_btn_hover
        ModManBtn.ForeColor = Color.Yellow
    End Sub

    Private Sub ModManBtn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ModManBtn.MouseLeave
        Threading.Thread.Sleep(30)
        ModManBtn.Image = My.Resources.aoe_btn_normal
        ModManBtn.ForeColor = Color.White
    End Sub

    Private Sub ModManBtn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ModManBtn.MouseUp
        Threading.Thread.Sleep(300)
        ModManBtn.Image = My.Resources.aoe_btn_normal
    End Sub

    Private Sub ModManBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModManBtn.Click
        PlayBackgroundSoundFile()
        CopyrightText.Focus()
        Threading.Thread.Sleep(200)
        ModManBtn.Image = My.Resources.aoe_btn_normal
        ModManBtn.ForeColor = Color.White
        ' StartModMan blocks until the Mod Manager exits; CheckCurrentMod then rereads the stored
        ' mod, unless one came from the command line, and Refresh repaints ModText.
        StartModMan()
        CheckCurrentMod()
        Me.Visible = True
        Me.Refresh()
    End Sub

    Private Sub AboutBtn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AboutBtn.MouseDown
        AboutBtn.Image = My.Resources.aoe_btn_pressed
    End Sub

    Private Sub AboutBtn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles AboutBtn.MouseEnter
        AboutBtn.Image = My.Resources.aoe_btn_hover
        AboutBtn.ForeColor = Color.Yellow
    End Sub

    Private Sub AboutBtn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles AboutBtn.MouseLeave
        Threading.Thread.Sleep(30)
        AboutBtn.Image = My.Resources.aoe_btn_normal
        AboutBtn.ForeColor = Color.White
    End Sub

    Private Sub AboutBtn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AboutBtn.MouseUp
        Threading.Thread.Sleep(300)
        AboutBtn.Image = My.Resources.aoe_btn_normal
    End Sub

    Private Sub AboutBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutBtn.Click
        PlayBackgroundSoundFile()
        Threading.Thread.Sleep(300)
        CopyrightText.Focus()
        Threading.Thread.Sleep(150)
        ' ShowDialog blocks this handler until the About form closes.
        AboutForm.ShowDialog()
    End Sub

    Private Sub HelpBtn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HelpBtn.MouseDown
        HelpBtn.Image = My.Resources.aoe_btn_pressed
    End Sub

    Private Sub HelpBtn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles HelpBtn.MouseEnter
        HelpBtn.Image = My.Resources.aoe_btn_hover
        HelpBtn.ForeColor = Color.Yellow
    End Sub

    Private Sub HelpBtn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles HelpBtn.MouseLeave
        Threading.Thread.Sleep(30)
        HelpBtn.Image = My.Resources.aoe_btn_normal
        HelpBtn.ForeColor = Color.White
    End Sub

    Private Sub HelpBtn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HelpBtn.MouseUp
        Threading.Thread.Sleep(300)
        HelpBtn.Image = My.Resources.aoe_btn_normal
    End Sub

    Private Sub HelpBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpBtn.Click
        PlayBackgroundSoundFile()
        CopyrightText.Focus()
        Threading.Thread.Sleep(200)
        ' Opens the help page through the shell's default handler for the link.
        Process.Start("http://www.game-help.example/help.html")
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Position of the mod text at 96 DPI, before scaling.
        Const tX As Integer = 410
        Const tY As Integer = 525

        ' Scaled and rounded: at 144 DPI the factor is 1.5, so the text is centred at (615, 788);
        ' CInt rounds 787.5 to the even 788.
        Dim nX As Integer = CInt(tX * DPIScaleFactor)
        Dim nY As Integer = CInt(tY * DPIScaleFactor)

        Dim g As Graphics = e.Graphics
        ' The format, font and brushes are disposed after the paint, so no repaint leaves GDI objects
        ' behind.
        Using TextAlignment As New StringFormat, ModFont As New Font("Palatino Linotype", 11, FontStyle.Bold), ShadowBrush As New SolidBrush(Color.Black), ModBrush As New SolidBrush(Color.FromArgb(255, 34, 52))
            ' Center alignment makes nX the middle of the text rather than its left edge, so names
            ' of any length stay centred.
            TextAlignment.Alignment = StringAlignment.Center
            ' The black copy is drawn first and one pixel down and right, so the red text drawn
            ' next sits on top of it.
            g.DrawString(ModText, ModFont, ShadowBrush, nX + 1, nY + 1, TextAlignment) 'shadow
            g.DrawString(ModText, ModFont, ModBrush, nX, nY, TextAlignment) 'text

            ' Each button's label is drawn in black at the button's location plus 4 by 13 scaled
            ' pixels; the form's painting reaches into the button areas because WS_CLIPCHILDREN is
            ' off.
            g.DrawString(PlayBtn.Text, PlayBtn.Font, ShadowBrush, PlayBtn.Location.X + (4 * DPIScaleFactor), PlayBtn.Location.Y + (13 * DPIScaleFactor))
            g.DrawString(SettingsBtn.Text, SettingsBtn.Font, ShadowBrush, SettingsBtn.Location.X + (4 * DPIScaleFactor), SettingsBtn.Location.Y + (13 * DPIScaleFactor))
            g.DrawString(ModManBtn.Text, ModManBtn.Font, ShadowBrush, ModManBtn.Location.X + (4 * DPIScaleFactor), ModManBtn.Location.Y + (13 * DPIScaleFactor))
            g.DrawString(HelpBtn.Text, HelpBtn.Font, ShadowBrush, HelpBtn.Location.X + (4 * DPIScaleFactor), HelpBtn.Location.Y + (13 * DPIScaleFactor))
            g.DrawString(AboutBtn.Text, AboutBtn.Font, ShadowBrush, AboutBtn.Location.X + (4 * DPIScaleFactor), AboutBtn.Location.Y + (13 * DPIScaleFactor))
            g.DrawString(ExitBtn.Text, ExitBtn.Font, ShadowBrush, ExitBtn.Location.X + (4 * DPIScaleFactor), ExitBtn.Location.Y + (13 * DPIScaleFactor))
        End Using
    End Sub

End Class

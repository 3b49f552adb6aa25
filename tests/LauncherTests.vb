' Each test lays out a stand-in install with the setup stand-in's own install mode, works in
' that folder as the launcher does, and drives the real Form1 through its Load and its buttons.
Public Class LauncherTests
    Implements IDisposable

    ''' <summary>
    ''' Relative to a hive key object, so there is no leading backslash; SetGameValue appends the
    ''' 1.1 version subkey.
    ''' </summary>
    Private Const GameKey As String = "SOFTWARE\Microsoft\Microsoft Games\Age of Empires Expansion\"
    ' One folder for every test, so that the game folder in the registry stays the same.
    Private ReadOnly GameDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "launcher-test")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a freshly laid out
    ''' install, a reset active mod and no manager choice.
    ''' </summary>
    Public Sub New()
        If IO.Directory.Exists(GameDir) Then IO.Directory.Delete(GameDir, True)
        Dim setupExe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setup.exe")
        Process.Start("mono", """" & setupExe & """ /mode=Install """ & GameDir & """").WaitForExit()
        Environment.CurrentDirectory = GameDir
        ' An earlier test's mod manager run leaves a chosen mod in the per-user key, so it is
        ' reset here.
        SetGameValue(Microsoft.Win32.Registry.CurrentUser, "ModNameDir", "<None>")
        Environment.SetEnvironmentVariable("MODMAN_CHOICE", Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Copied to a list first, since disposing a form takes it out of OpenForms during the
        ' loop; this closes launchers that a test left open.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
    End Sub

    ' Writes a value under the game's 1.1 key and closes the key at once: Mono keeps the values of
    ' a key left open, which would hide what the stand-ins write afterwards.
    Private Shared Sub SetGameValue(ByVal hive As Microsoft.Win32.RegistryKey, ByVal name As String, ByVal value As Object)
        ' CreateSubKey opens the key when it already exists, so repeated writes overwrite the
        ' value.
        Using key As Microsoft.Win32.RegistryKey = hive.CreateSubKey(GameKey & "1.1")
            key.SetValue(name, value)
            key.Flush()
        End Using
    End Sub

    ' Shows a new Form1 as the program does, with these launcher arguments on the command line.
    Private Function Launch(ByVal ParamArray args As String()) As Form1
        ' My.Application's command line has no public setter, so its internal collection is
        ' replaced; Form1 then reads args as if they were typed on the command line.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(MyApp(), New ObjectModel.ReadOnlyCollection(Of String)(args))
        Dim form As New Form1
        form.Show()
        ' Lets queued window messages run, so the form's startup work is done before the test
        ' inspects it.
        Application.DoEvents()
        Return form
    End Function

    ' The launcher's My.Application.
    Private Shared Function MyApp() As ApplicationServices.WindowsFormsApplicationBase
        ' Form1's assembly exposes its My.Application only as a non-public shared property, read
        ' here by reflection.
        Return CType(GetType(Form1).Assembly.GetType("up_launcher.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), ApplicationServices.WindowsFormsApplicationBase)
    End Function

    Private Shared Function Btn(ByVal form As Form1, ByVal name As String) As Button
        ' Returns Nothing when no direct child has that name, so the test then fails where the
        ' button is used.
        Return CType(form.Controls(name), Button)
    End Function

    Private Shared Function ModText(ByVal form As Form1) As String
        ' Reads Form1's private ModText field, which holds "Using Mod:  " and the mod name, or ""
        ' when no mod applies.
        Return CStr(GetType(Form1).GetField("ModText", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form))
    End Function

    Private Sub AddMod(ByVal name As String, ByVal withIni As Boolean)
        IO.Directory.CreateDirectory(IO.Path.Combine(GameDir, "Mods", name))
        ' The active-mod test shows that a folder without up-mod.ini gives no mod text.
        If withIni Then IO.File.WriteAllText(IO.Path.Combine(GameDir, "Mods", name, "up-mod.ini"), "")
    End Sub

    Private Function ReadLog(ByVal name As String) As String
        Dim path As String = IO.Path.Combine(GameDir, name)
        For i As Integer = 1 To 100
            If IO.File.Exists(path) AndAlso IO.File.ReadAllText(path) <> "" Then Return IO.File.ReadAllText(path).Trim()
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ' Runs act while a timer answers each modal window that opens (its accept button, else a
    ' close); returns the windows it answered.
    Private Shared Function AnsweringModals(ByVal act As Action) As List(Of Form)
        Dim seen As New List(Of Form)
        ' A forms timer ticks on this thread, and a modal window's own message loop keeps it
        ' ticking while act is blocked inside that window.
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   ' A window that has not closed by the next tick is added again,
                                   ' so the counts asserted on the result also check that each
                                   ' window closed.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       seen.Add(f)
                                       If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.Close()
                                   Next
                               End Sub
            t.Start()
            ' The Using block disposes the timer once act returns, so later windows are not
            ' answered.
            act()
        End Using
        Return seen
    End Function

    Private Shared Function MessageText(ByVal box As Form) As String
        ' Message boxes are forms here, and their text is read from the private msgbox_text field
        ' of the box's runtime type.
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    <Fact>
    Public Sub StartOpensTheWindowOnAGoodInstall()
        ' The program's own start: My.Application runs until its main form closes.
        Dim openForms As List(Of Form) = Nothing
        Using t As New Timer With {.Interval = 500}
            AddHandler t.Tick, Sub()
                                   ' Stopped first so the handler runs once: after 500 ms it
                                   ' records the open forms and closes them, which ends Run.
                                   t.Stop()
                                   openForms = Application.OpenForms.Cast(Of Form).ToList()
                                   openForms.ForEach(Sub(f) f.Close())
                               End Sub
            t.Start()
            ' Empty arguments, as a plain start from the shell; Run returns only once its main
            ' form closes.
            MyApp().Run(New String() {})
        End Using
        Assert.IsType(Of Form1)(openForms.Single())
    End Sub

    <Fact>
    Public Sub StartShowsItsMessageAndClosesOnABadInstall()
        ' The launcher closes without an unhandled error behind its message.
        Dim errors As New List(Of Exception)
        ' Collects exceptions thrown inside window event handlers that would otherwise surface as
        ' unhandled.
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, ev) errors.Add(ev.Exception)
        AddHandler Application.ThreadException, onError
        ' 12002 differs from the 12003 the install writes, and the launcher answers with its
        ' unsupported version message.
        SetGameValue(Microsoft.Win32.Registry.LocalMachine, "Ver", 12002)
        Dim form As Form1 = Nothing
        Dim boxes As List(Of Form) = AnsweringModals(Sub() form = Launch())
        Assert.EndsWith("not installed or unsupported version!", MessageText(boxes.Single()))
        Assert.True(form.IsDisposed)

        ' The good version is restored, so the missing file alone causes the second message.
        SetGameValue(Microsoft.Win32.Registry.LocalMachine, "Ver", 12003)
        IO.File.Delete(IO.Path.Combine(GameDir, "gamex", "launcher.bin"))
        boxes = AnsweringModals(Sub() form = Launch())
        Assert.EndsWith("not found or installation corrupted!", MessageText(boxes.Single()))
        Assert.True(form.IsDisposed)
        RemoveHandler Application.ThreadException, onError
        ' Checked only after the handler is removed, so no error shows up in later tests.
        Assert.Empty(errors)
    End Sub

    <Fact>
    Public Sub PlayStartsTheGameWithTheCommandLineAndCloses()
        ' "<MyMod>" names no mod folder, yet the game still receives the whole command line
        ' unchanged.
        Dim form As Form1 = Launch("-x", "<MyMod>")
        Btn(form, "PlayBtn").PerformClick()
        ' The game's line is its working folder followed by its arguments, so this checks both
        ' where it ran and what it got.
        Assert.Equal(GameDir & ": -x <MyMod>", ReadLog("empiresx.log"))
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub SettingsRunsTheSettingsToolAndComesBack()
        Dim form As Form1 = Launch()
        Btn(form, "SettingsBtn").PerformClick()
        ' Read through the log because the launcher may not wait for the tool to finish.
        Assert.Equal("/mode=UP11Settings", ReadLog("Setup.log"))
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub ModManagerRunsAndTheChosenModIsShown()
        AddMod("A", True)
        AddMod("B", True)
        Environment.SetEnvironmentVariable("MODMAN_CHOICE", "A")
        Dim form As Form1 = Launch()
        Btn(form, "ModManBtn").PerformClick()
        Assert.Equal("/mode=UP11ModMan /CLM=No", ReadLog("Setup.log"))
        ' Showing A means the launcher reads the active mod again after the manager exits.
        Assert.Equal("Using Mod:  A", ModText(form))

        ' A mod fixed on the command line stays, whatever the manager chose.
        IO.File.Delete(IO.Path.Combine(GameDir, "Setup.log"))
        ' "<B>" fixes the mod; the manager still stores A, but the text stays B and /CLM turns to
        ' Yes.
        form = Launch("<B>")
        Btn(form, "ModManBtn").PerformClick()
        Assert.Equal("/mode=UP11ModMan /CLM=Yes", ReadLog("Setup.log"))
        Assert.Equal("Using Mod:  B", ModText(form))
    End Sub

    <Fact>
    Public Sub ActiveModComesFromTheCommandLineElseTheRegistry()
        AddMod("A", True)
        AddMod("B", True)
        AddMod("NoIni", False)
        SetGameValue(Microsoft.Win32.Registry.CurrentUser, "ModNameDir", "B")
        ' "<A>" beats the registry's B; without a bracketed argument B is used.
        Assert.Equal("Using Mod:  A", ModText(Launch("-x", "<A>")))
        Assert.Equal("Using Mod:  B", ModText(Launch("-x")))
        ' A folder without up-mod.ini, or the empty name "<>", gives no mod text, with no fallback
        ' to B.
        Assert.Equal("", ModText(Launch("<NoIni>")))
        Assert.Equal("", ModText(Launch("<>")))
    End Sub

    <Fact>
    Public Sub AboutShowsTheDialogAgainAfterItIsClosed()
        Dim form As Form1 = Launch()
        Dim boxes As List(Of Form) = AnsweringModals(Sub()
                                                         Btn(form, "AboutBtn").PerformClick()
                                                         Btn(form, "AboutBtn").PerformClick()
                                                     End Sub)
        ' Two windows answered show that the second click opens the About window again after the
        ' first closed.
        Assert.Equal(2, boxes.Count)
        Dim about As Form2 = Assert.IsType(Of Form2)(boxes(1))
        Dim launcher As AssemblyName = GetType(Form1).Assembly.GetName()
        ' Title falls back to the assembly name, so this also requires the launcher to set no
        ' other title.
        Assert.Equal(launcher.Name & " " & launcher.Version.ToString(), about.Controls.OfType(Of Label).Single().Text)
    End Sub

    <Fact>
    Public Sub ExitAndEscapeCloseTheLauncher()
        Dim form As Form1 = Launch()
        Btn(form, "ExitBtn").PerformClick()
        ' Closing a modeless form disposes it, so IsDisposed shows the launcher closed.
        Assert.True(form.IsDisposed)

        form = Launch()
        ' ProcessDialogKey is protected, so it is invoked directly to act as a press of Escape.
        GetType(Form).GetMethod("ProcessDialogKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Keys.Escape})
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ButtonsShowHoverPressedAndNormalImages()
        Dim images As New Resources.ResourceManager("up_launcher.Resources", GetType(Form1).Assembly)
        ' Compares only the top-left pixel, which relies on the three images differing there.
        Dim shade As Func(Of Object, Color) = Function(image) CType(image, Bitmap).GetPixel(0, 0)
        Dim form As Form1 = Launch()
        ' The protected mouse handlers are invoked directly to act as mouse enter, press and
        ' leave.
        Dim raise As Action(Of Button, String, EventArgs) = Sub(b, name, e) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, {e})
        Dim buttons As List(Of Button) = form.Controls.OfType(Of Button)().ToList()
        ' Six buttons, so the loop covers every button and a missing one fails the count.
        Assert.Equal(6, buttons.Count)
        For Each b As Button In buttons
            raise(b, "OnMouseEnter", EventArgs.Empty)
            Assert.Equal(shade(images.GetObject("aoe_btn_hover")), shade(b.Image))
            Assert.Equal(Color.Yellow, b.ForeColor)
            raise(b, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.Equal(shade(images.GetObject("aoe_btn_pressed")), shade(b.Image))
            ' Leaving without releasing must still restore the normal image and white text.
            raise(b, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(shade(images.GetObject("aoe_btn_normal")), shade(b.Image))
            Assert.Equal(Color.White, b.ForeColor)
        Next
    End Sub

End Class

' Stand-in for the patch's setup tool, built as Setup.exe.
'   /mode=UP11Settings and /mode=UP11ModMan /CLM=...: appends its arguments to Setup.log in its
'   working folder. The mod manager mode also stores the environment variable MODMAN_CHOICE,
'   when set, as the active mod (HKCU ModNameDir), as the person's choice in the real one would.
'   /mode=Install FOLDER: lays out a stand-in install of the game and the patch in FOLDER,
'   with the registry values that the launcher checks.
Module Setup

    Private Const GameKey As String = "\SOFTWARE\Microsoft\Microsoft Games\Age of Empires Expansion\"

    Sub Main(ByVal args As String())
        Select Case If(args.Length > 0, args(0), "")
            Case "/mode=Install"
                Install(IO.Path.GetFullPath(args(1)))
            Case "/mode=UP11Settings", "/mode=UP11ModMan"
                IO.File.AppendAllText("Setup.log", String.Join(" ", args) & Environment.NewLine)
                Dim choice As String = Environment.GetEnvironmentVariable("MODMAN_CHOICE")
                If args(0) = "/mode=UP11ModMan" And Not String.IsNullOrEmpty(choice) Then
                    Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER" & GameKey & "1.1", "ModNameDir", choice)
                End If
        End Select
    End Sub

    Private Sub Install(ByVal folder As String)
        For Each file As String In {"data2/empires_up.dat", "gamex/setup.bin", "gamex/launcher.bin"}
            Dim path As String = IO.Path.Combine(folder, file)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            IO.File.WriteAllText(path, "")
        Next
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        IO.File.Copy(IO.Path.Combine(here, "empiresx.exe"), IO.Path.Combine(folder, "empiresx.exe"), True)
        Dim setupExe As String = IO.Path.Combine(folder, "Setup.exe")
        IO.File.Copy(Reflection.Assembly.GetExecutingAssembly().Location, setupExe, True)
        ' The launcher starts the mod manager without the shell, which needs the run bit.
        Process.Start("chmod", "+x """ & setupExe & """").WaitForExit()
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE" & GameKey & "1.1", "Ver", 12003)
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE" & GameKey & "1.0", "EXE Path", folder)
    End Sub

End Module

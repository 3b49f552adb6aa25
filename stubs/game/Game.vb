' Stand-in for the game, built as empiresx.exe. Each start appends one line to empiresx.log in
' its working folder: that folder, then the arguments it was given. Then it exits.
Module Game

    Sub Main(ByVal args As String())
        IO.File.AppendAllText("empiresx.log", Environment.CurrentDirectory & ": " & String.Join(" ", args) & Environment.NewLine)
    End Sub

End Module

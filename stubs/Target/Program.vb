' Stand-in for the program that Updater updates: it only has to exist and carry a file version.
Module Program
    Sub Main()
    End Sub
End Module

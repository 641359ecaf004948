' Stand-in for the Mitavan Client (nsclient.exe), the game client that the patcher launches and
' that can't be had here: a window that says what it is and the folder it was started in.
Module NsClient

    Sub Main()
        Dim Window As New Form With {.Text = "Mitavan Client (stand-in)", .Width = 480, .Height = 120}
        Window.Controls.Add(New Label With {.Dock = DockStyle.Fill, _
            .Text = "Mitavan Client stand-in, started in " & Environment.CurrentDirectory})
        Application.Run(Window)
    End Sub
End Module

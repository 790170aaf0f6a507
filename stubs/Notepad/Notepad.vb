' Stand-in for the Windows Notepad, which the program starts on the text files it writes. It shows
' the file it is given, read-only, in a window titled with the file's name. The path may arrive
' with "\" between folders.
Module Notepad

    <STAThread()>
    Sub Main(args As String())
        Dim path = String.Join(" ", args).Replace("\"c, IO.Path.DirectorySeparatorChar)
        Dim box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
            .Dock = DockStyle.Fill, .WordWrap = False, .Font = New Drawing.Font(Drawing.FontFamily.GenericMonospace, 9)}
        box.Text = IO.File.ReadAllText(path)
        Dim window As New Form With {.Text = IO.Path.GetFileName(path) & " - Notepad", .Width = 600, .Height = 700}
        window.Controls.Add(box)
        Application.Run(window)
    End Sub

End Module

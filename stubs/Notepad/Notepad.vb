' Stand-in for the Windows Notepad, which the program starts on the text files it writes (the
' script stubs/Notepad.exe runs it). It shows the file it is given, read-only, in a window titled
' with the file's name.
Imports System.IO

Module Notepad

    <STAThread()>
    Sub Main(args As String())
        Dim name = String.Join(" ", args).Replace("\"c, Path.DirectorySeparatorChar)
        ' Mono's launcher drops a "\" that stands between folder and file ("folder\file" arrives as
        ' "folderfile"): where the path names no file, the longest folder it begins with holds it.
        For i = name.Length - 1 To 1 Step -1
            If File.Exists(name) Then Exit For
            If Directory.Exists(name.Substring(0, i)) AndAlso File.Exists(Path.Combine(name.Substring(0, i), name.Substring(i))) Then
                name = Path.Combine(name.Substring(0, i), name.Substring(i))
            End If
        Next
        Dim box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False,
            .Dock = DockStyle.Fill, .Font = New Drawing.Font(Drawing.FontFamily.GenericMonospace, 9), .Text = File.ReadAllText(name)}
        Dim window As New Form With {.Text = Path.GetFileName(name) & " - Notepad", .Width = 600, .Height = 700}
        window.Controls.Add(box)
        AddHandler window.Shown, Sub() box.Select(0, 0)
        Application.Run(window)
    End Sub

End Module

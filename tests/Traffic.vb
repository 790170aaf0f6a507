Imports System.IO.Compression

''' <summary>Small *.traffic archives made in code, in the program folder.</summary>
Public Module Traffic

    ''' <summary>A .v30 entry: 2880 volume bytes, all v.</summary>
    Public Function Vol(v As Integer) As Byte()
        Return Enumerable.Repeat(CByte(v), 2880).ToArray()
    End Function

    ''' <summary>A .c30 or .o30 entry: 2880 two-byte values, high byte first, all v.</summary>
    Public Function Occ(v As Integer) As Byte()
        Dim data(5759) As Byte
        For i = 0 To 5758 Step 2
            data(i) = CByte(v \ 256)
            data(i + 1) = CByte(v Mod 256)
        Next
        Return data
    End Function

    ''' <summary>Writes name.traffic with the entries given as name, data, name, data ...</summary>
    Public Function Make(name As String, ParamArray entries() As Object) As String
        Dim file = Path.Combine(Application.StartupPath, name & ".traffic")
        IO.File.Delete(file)
        Using zip As New ZipArchive(IO.File.Create(file), ZipArchiveMode.Create)
            For i = 0 To entries.Length - 1 Step 2
                Dim data As Byte() = entries(i + 1)
                Using s = zip.CreateEntry(entries(i)).Open()
                    s.Write(data, 0, data.Length)
                End Using
            Next
        End Using
        Return file
    End Function

    ''' <summary>Makes the archive anew, without its .hash cache, and loads it as Browse does.</summary>
    Public Function Load(name As String, ParamArray entries() As Object) As String
        IO.File.Delete(Path.Combine(Application.StartupPath, name & ".hash"))
        unzip1.zipFilename = Make(name, entries)
        unzip1.buildDetTable()
        Return unzip1.zipFilename
    End Function

    ''' <summary>Two detectors: 101 with vol 5 and .c30 occupancy 5%, 102 with vol 10 and .o30 occupancy 30%.</summary>
    Public Sub LoadTwoDetectors()
        Load("twodets", "101.v30", Vol(5), "101.c30", Occ(90), "102.v30", Vol(10), "102.o30", Occ(300))
    End Sub

    ''' <summary>The newest open window of type T, closed by the caller.</summary>
    Public Function Newest(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

End Module

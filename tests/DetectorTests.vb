''' <summary>The detector jobs, run from the main window on an archive made in code.</summary>
Public Class DetectorTests

    ''' <summary>
    ''' The archives and the text files these jobs write are all read from the program's folder.
    ''' </summary>
    Private ReadOnly folder As String = Application.StartupPath

    <Fact>
    Public Sub BrowseIndexesTheArchiveAndReadsItsHashCacheOnTheNextLoad()
        ' Loading the archive writes browse.hash beside it. The count of 2 matches the two
        ' entries.
        Dim file = Load("browse", "101.v30", Vol(5), "102.v30", Vol(10))
        Assert.True(IO.File.Exists(Path.Combine(folder, "browse.hash")))
        Assert.Equal(2, unzip1.FileCount)
        ' The archive grows, but the next load takes the entries from the cache.
        Make("browse", "101.v30", Vol(5), "102.v30", Vol(10), "103.v30", Vol(7))
        Dim again As New unZip With {.zipFilename = file}
        again.buildDetTable()
        Assert.Equal(2, again.FileCount)
        ' Index 2879 is the last of the day's 2880 thirty-second intervals.
        Assert.Equal(10, again.getVol("102.v30")(2879))
        Assert.Null(again.getVol("103.v30"))
    End Sub

    <Fact>
    Public Sub VolOccTextWritesVoloccTxtAndOpensItInNotepad()
        LoadTwoDetectors()
        Using f = OpenMain()
            f.txtDetID.Text = "102"
            Raise(f, "btnGetDetData_Click")
        End Using
        Dim rows = IO.File.ReadAllLines(Path.Combine(folder, "Volocc.txt"))
        ' The file has a header plus one row per 30-second interval, 2880 in all.
        Assert.Equal(2881, rows.Length)
        Assert.Equal("hh:mm:ss,  vol,  occ(%)", rows(0))
        ' Each time stamp marks the end of its interval: the first reads 00:00:30, and the last
        ' wraps round to 00:00:00.
        Assert.Equal("00:00:30: 10,  30.0000", rows(1))
        Assert.Equal("00:00:00: 10,  30.0000", rows(2880))
        Using f = OpenMain()
            f.txtDetID.Text = "abc"
            ' A detector id that is not a number stops the job with a message.
            Assert.Equal("Please enter the detector number!!!", Message(f, "btnGetDetData_Click"))
        End Using
    End Sub

    <Fact>
    Public Sub ScatterGraphPlotsOccupancyAgainstCountPerMinute()
        LoadTwoDetectors()
        Using f = OpenMain(), g = ShowGraph(Of frmGraph1)(f, "btnScatterGraph_Click")
            Dim s = g.TChart1.Series(0)
            ' There is one point per minute. X is the minute's occupancy and Y its count.
            Assert.Equal(1440, s.Count)
            Assert.Equal(5, s.XValues(0), 3)
            Assert.Equal(10, s.YValues(1439))
        End Using
    End Sub

    <Fact>
    Public Sub LineGraphPlotsVolumeAndOccupancyPerMinute()
        LoadTwoDetectors()
        Using f = OpenMain(), g = ShowGraph(Of frmLineGraph)(f, "btnLineG_Click")
            Assert.Equal(1440, g.TChart1.Series(0).Count)
            Assert.Equal(1440, g.TChart1.Series(1).Count)
            ' Series 0 holds the count per minute, and series 1 holds the occupancy, plotted
            ' against the right axis titled Percent.
            Assert.Equal(10, g.TChart1.Series(0).YValues(0))
            Assert.Equal(5, g.TChart1.Series(1).YValues(1439), 3)
            Assert.Equal("Percent", g.TChart1.Axes.Right.Title.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SpeedEstimateGraphsAndListsEvery30Seconds()
        LoadTwoDetectors()
        Using f = OpenMain(), g = ShowGraph(Of frmLineGraph)(f, "btnSpeed_Click")
            ' Speed is kept per 30-second interval, so there are 2880 points instead of 1440.
            Assert.Equal(2880, g.TChart1.Series(1).Count)
            Assert.Equal(55.03, g.TChart1.Series(1).YValues(0), 2)
            Dim rows = f.txtOutput.Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The header row plus 2880 interval rows, each with count 5, occupancy 5 and speed
            ' 55.03, must all be listed.
            Assert.Equal(2881, rows.Count(Function(r) r.StartsWith("hh:") OrElse r.Contains(", 5,  5.0000,  55.03")))
        End Using
    End Sub

    <Fact>
    Public Sub ZipInfoAndTextEntriesAndYearDate()
        unzip1.zipFilename = folder & "\" & "20261215.info.traffic"
        Make("20261215.info", "101.v30", Vol(5), "readme.txt", Text.Encoding.ASCII.GetBytes(New String("x"c, 20000) & "end  "))
        unzip1.saveZipInfo()
        Dim rows = IO.File.ReadAllLines(Path.Combine(folder, "zipinfo.txt"))
        ' The file has three heading lines, then one line per entry. The v30 entry shows index 0,
        ' a compressed size of any length and 2880 bytes uncompressed.
        Assert.Equal(5, rows.Length)
        Assert.Matches("^0 \t \d+ \t 2880 \t 101.v30$", rows(3))
        ' 20000 x's plus "end  " make 20005 bytes.
        Assert.EndsWith("20005 " & vbTab & " readme.txt", rows(4))
        ' The two trailing spaces are gone from the text that is read back.
        Assert.Equal(New String("x"c, 20000) & "end", unzip1.getUnzippedfile("readme.txt"))
        ' The date comes from the digits at the start of the archive's file name.
        Assert.Equal("20261215", unzip1.getYearDate())
    End Sub

    Private Shared Function ShowGraph(Of T As Form)(f As frmMain, handler As String) As T
        ' Each graph job is run for detector 101. The newest open form of type T is taken as the
        ' window the job opened.
        f.txtDetID.Text = "101"
        Raise(f, handler)
        Return Newest(Of T)()
    End Function

End Class

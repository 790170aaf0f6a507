''' <summary>The corridor and travel-time jobs, run from the main window with the shipped tms_config.xml.</summary>
Public Class CorridorTests

    <Fact>
    Public Sub ClickingACorridorListsItsStationsWithMilePointsAndPlotsThem()
        Using f = OpenMain()
            ' Clicks in the empty space of the lists, with nothing selected, change nothing.
            For Each handler In {"lstCorridors_Click", "lstOrigin_Click", "lstDest_DoubleClick"}
                Raise(f, handler)
            Next
            Assert.Equal(0, f.lstOrigin.Items.Count)
        End Using
        Using f = OpenI35W()
            Dim stations = {"S1, mp=0.000mi", "S2, mp=1.000mi", "S3, mp=2.000mi", "S4, mp=3.000mi"}
            ' The comparison is element by element and in order, so the stations must be listed by
            ' rising mile point.
            Assert.Equal(stations, f.lstOrigin.Items.Cast(Of String)())
            Assert.Equal(stations, f.lstDest.Items.Cast(Of String)())
            Assert.Equal(3, f.lstDest.SelectedIndex)
            Assert.Equal(4, f.TChart1.Series(1).Count)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingOriginAndDestinationPlotsTheStationsBetween()
        Using f = OpenI35W()
            f.lstOrigin.SelectedIndex = 1
            f.lstDest.SelectedIndex = 2
            Raise(f, "lstDest_Click")
            ' The two values differ by 1609.344, which is the number of metres in a mile. So only
            ' the stations at indices 1 and 2 are plotted, and these stations are one mile apart.
            Assert.Equal({4971609.344, 4973218.688}, f.TChart1.Series(1).YValues)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickingAStationShowsItsLabelAndDetectors()
        Using f = OpenI35W()
            f.lstDest.SelectedIndex = 1
            Raise(f, "lstDest_DoubleClick")
            ' The whole text must match, including the trailing line break, so any other output
            ' before this line would make the test fail.
            Assert.Equal("Station = S2, mp=1.000mi, I-35W NB @ 35th St, detectors = D201 D202" & vbCrLf, f.txtOutput.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SpeedLimitsListEachStationThenCleanUpEmptiesTheText()
        Using f = OpenI35W()
            Raise(f, "btnShowSlimits_Click")
            ' EndsWith lets a heading come before the list. Each station still needs its own line,
            ' in station order.
            Assert.EndsWith("S1, mp=0.000mi: 55mph" & vbCrLf & "S2, mp=1.000mi: 55mph" & vbCrLf &
                            "S3, mp=2.000mi: 60mph" & vbCrLf & "S4, mp=3.000mi: 60mph" & vbCrLf, f.txtOutput.Text)
            Raise(f, "btnClear_Click")
            Assert.Equal("", f.txtOutput.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A day of no traffic: every station runs at its speed limit, 55 mph for S1 and S2, 60 for S3
    ''' and S4. S1 to S2 takes 3600/55 s. RTMC drives S2 to S3 a third each at 55, 57.5 and 60 mph;
    ''' Linear, a fifth each at 55.5, 56.5, 57.5, 58.5 and 59.5. S3 to S4 takes 60 s.
    ''' </summary>
    <Theory>
    <InlineData(True, "RTMC", (65.4545 + 62.6878 + 60) / 60)>
    <InlineData(False, "Linear", (65.4545 + 62.6462 + 60) / 60)>
    Public Sub ComputeTTGivesTheTravelTimeOfEachStartMinute(rtmc As Boolean, algorithm As String, minutes As Double)
        Load("empty", "101.v30", Vol(0), "101.c30", Occ(0), "102.v30", Vol(0), "102.c30", Occ(0), "201.v30", Vol(0),
             "201.c30", Occ(0), "301.v30", Vol(0), "301.o30", Occ(0), "401.v30", Vol(0), "401.c30", Occ(0))
        ' The matrix file is removed first, so that the check after the form closes proves this
        ' run wrote the file again.
        IO.File.Delete(Path.Combine(Application.StartupPath, "ttMatrix.bin"))
        Using f = OpenI35W()
            f.rdoLinear.Checked = Not rtmc
            f.chkNotepad.Checked = True
            Raise(f, "btnReadTT_Click")
            Using g = Newest(Of frmLineGraph)()
                Assert.Equal(algorithm & " Algorithm: Total Travel Time per Start Time", g.Text)
                ' 1440 start times are one for each minute of the day. With no traffic every
                ' minute gives the same total, so a single expected value covers all of them.
                Assert.Equal(1440, g.TChart1.Series(0).Count)
                Assert.All(g.TChart1.Series(0).YValues, Sub(y) Assert.Equal(minutes, y, 0.001))
            End Using
            Assert.True(f.btnReadTT.Enabled)
            ' With the file name cleared, the next click must only show the message. It must open
            ' no graph and leave the button enabled.
            unzip1.zipFilename = ""
            Assert.Equal("You must browse and load a *.traffic file first.", Message(f, "btnReadTT_Click"))
            Assert.Empty(Application.OpenForms.OfType(Of frmLineGraph)())
            Assert.True(f.btnReadTT.Enabled)
        End Using
        Assert.True(IO.File.Exists(Path.Combine(Application.StartupPath, "ttMatrix.bin")))
        Dim rows = IO.File.ReadAllLines(Path.Combine(Application.StartupPath, "TToutput.txt"))
        ' The 1440 minute rows plus three other lines give 1443 rows. Row 1442 is the last start
        ' time, 23:59. For RTMC it reads 188.1423 / 60 = 3.1357, written as 3.14.
        Assert.Equal(1443, rows.Length)
        Assert.Equal("23:59:00, " & minutes.ToString("F2"), rows(1442))
    End Sub

    <Fact>
    Public Sub HelpPageShipsInTheProgramFolderAndNamesEachButton()
        Dim page = IO.File.ReadAllText(Path.Combine(Application.StartupPath, "help.htm"))
        Using f As New frmMain
            For Each b In f.Controls.OfType(Of Button)()
                ' Each button's text, trimmed of spaces, must appear somewhere in the page.
                Assert.Contains(b.Text.Trim(), page)
            Next
        End Using
    End Sub

End Class

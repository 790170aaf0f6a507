' Lets a user load a traffic data file, inspect single detectors, and compute corridor travel
' times from a station configuration XML. On load, the corridors in the XML are listed and drawn
' as a base map. Clicking a corridor fills the shared station arrays (detList, mileP, sLimit,
' staID, staLabel, gpsXY) and gStaCount, which every later step indexes by list position.
' computeTraveltime builds the per-station one-minute speed matrix gSpdMat1min, then either
' TMCAlgorithm or LinearAlgorithm writes per-link travel times to ttMatrix.bin. btnReadTT_Click
' reloads that file and chains the links between the chosen origin and destination.
Imports System.IO
Imports System.Math
Imports System.Xml

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Windows Forms needs the UI thread to be single-threaded apartment, which this attribute sets
    ''' for the entry point.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmMain)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.Title = "Select a *.traffic Data File."
        OpenFileDialog1.Filter = ".traffic files (*.traffic)|*.traffic|All files (*.*)|*.* "
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' The chosen path is stored on unzip1 first because every detector button checks
            ' unzip1.zipFilename to know a file has been loaded.
            unzip1.zipFilename = OpenFileDialog1.FileName
            txtZipFilename.text = unzip1.zipFilename
            txtOutput.text = "*** Building the detector table ..." & vbCrLf
            ' DoEvents lets the status line paint before buildDetTable runs.
            Application.DoEvents()
            unzip1.buildDetTable()
            txtOutput.text = txtOutput.text & "*** Detector table completed." & vbCrLf
        Else
            Exit Sub
        End If


    End Sub

    Private Sub btnGetDetData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetDetData.Click
        Dim outStr As String, t As DateTime
        Dim discharge() As Integer, occupancy() As Single, i As Integer
        Dim myProcess As Process
        Dim MyStreamWriter As StreamWriter

        If unzip1.zipFilename = "" Then
            MessageBox.Show("You must browse and load a *.traffic file first.")
            Exit Sub
        End If
        If Not IsNumeric(txtDetID.text) Then
            MessageBox.Show("Please enter the detector number!!!")
            Exit Sub
        End If
        ' getDetData fills the two arrays ByRef; a missing detector leaves discharge as Nothing,
        ' which the next check catches.
        Call unzip1.getDetData(CInt(txtDetID.text), discharge, occupancy)
        If discharge Is Nothing Then
            MessageBox.Show("The detector data does not exist.")
            Exit Sub
        End If
        outStr = "hh:mm:ss,  vol,  occ(%)" & Chr(13) & Chr(10)
        t = DateTime.Parse("00:00:00")
        ' 2880 samples of 30 seconds cover one day. The time is advanced before formatting, so
        ' each row carries the end of its interval: the first row is 00:00:30 and the last wraps
        ' to 00:00:00.
        For i = 0 To 2879
            t = t.AddSeconds(30)
            outStr = outStr & Format(t, "HH:mm:ss") & _
            String.Format(": {0},  {1:F4}", discharge(i), occupancy(i)) & Chr(13) & Chr(10)
        Next

        ' The file beside the executable is overwritten on each run and then opened in Notepad.
        MyStreamWriter = New StreamWriter(Application.StartupPath & "\Volocc.txt")
        MyStreamWriter.Write(outStr) '
        MyStreamWriter.Close()

        myProcess = New Process()
        myProcess.StartInfo.FileName = "Notepad.exe"
        myprocess.StartInfo.Arguments = Application.StartupPath & "\Volocc.txt"
        myProcess.Start()

    End Sub

    Private Sub btnScatterGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScatterGraph.Click
        Dim discharge() As Integer, occupancy() As Single, occ1min() As Single, vol1min() As Integer
        Dim i As Integer, f As frmGraph1

        If unzip1.zipFilename = "" Then
            MessageBox.Show("You must browse and load a *.traffic file first.")
            Exit Sub
        End If
        If Not IsNumeric(txtDetID.text) Then
            MessageBox.Show("Please enter the detector number!!!")
            Exit Sub
        End If
        Call unzip1.getDetData(CInt(txtDetID.text), discharge, occupancy)
        If discharge Is Nothing Then
            MessageBox.Show("The detector data does not exist")
            Exit Sub
        End If

        ' convTraffic1min reduces the 2880 thirty-second samples to 1440 one-minute values, which
        ' the loop below plots with occupancy on the x axis and volume on the y axis.
        Call pubUtility.convTraffic1min(discharge, occupancy, vol1min, occ1min)
        f = New frmGraph1
        f.TChart1.Header.Text = "ID=" & txtDetID.text & ": " & " 1min vol/occ data"
        f.TChart1.Axes.Left.Title.Text = "Count"
        f.TChart1.Axes.Bottom.Title.Text = "Occupancy (Percent)"
        For i = 0 To 1439
            f.TChart1.Series(0).Add(occ1min(i), vol1min(i))
        Next
        f.Show()
    End Sub

    Private Sub btnLineG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineG.Click
        Dim discharge() As Integer, occupancy() As Single, occ1min() As Single, vol1min() As Integer
        Dim i As Integer, f As frmLineGraph, timing As DateTime
        If unzip1.zipFilename = "" Then
            MessageBox.Show("You must browse and load a *.traffic file first.")
            Exit Sub
        End If
        If Not IsNumeric(txtDetID.text) Then
            MessageBox.Show("Please enter the detector number!!!")
            Exit Sub
        End If
        Call unzip1.getDetData(CInt(txtDetID.text), discharge, occupancy)
        If discharge Is Nothing Then
            MessageBox.Show("The detector data does not exist")
            Exit Sub
        End If

        Call pubUtility.convTraffic1min(discharge, occupancy, vol1min, occ1min)
        f = New frmLineGraph
        f.TChart1.Header.Text = "ID=" & txtDetID.text & ": " & " 1min vol/occ data"
        f.TChart1.Series(0).Title = "vol"
        f.TChart1.Series(1).Title = "occ"
        f.TChart1.Axes.Left.Title.Text = "Count"
        f.TChart1.Axes.Right.Title.Text = "Percent"
        ' Both series share one timestamp per minute; unlike the text output of the other buttons,
        ' each point is stamped with the start of its minute.
        timing = DateTime.Parse("00:00")
        For i = 0 To 1439
            f.TChart1.Series(0).Add(timing, vol1min(i))
            f.TChart1.Series(1).Add(timing, occ1min(i))
            timing = timing.AddSeconds(60)
        Next
        f.Show()

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j, k As Integer, corTmp() As String, corStr As String, staN As Integer
        Dim xmlNode As XmlNodeList, SearchString, s1, s2 As String, e1 As Exception
        rdoRTMC.Checked = True
        Try
            ' A failed load is only reported in the output box; the XPath queries below then run
            ' on whatever xmlrnode holds.
            xmlrnode.Load(Application.StartupPath & "\tms_config.xml")
        Catch e1
            txtOutput.Text = txtOutput.Text & e1.Message & vbCrLf
        End Try

        'make list of corridors from route and dir
        SearchString = "//tms_config/corridor"
        xmlNode = xmlrnode.SelectNodes(SearchString)
        ReDim corTmp(xmlNode.Count - 1)
        Dim ele As XmlElement, p As Integer
        k = xmlNode.Count
        For i = 0 To k - 1
            ele = xmlNode(i)
            ' Each item is "route, dir", and later code splits on the comma and trims the
            ' direction, so route and dir values must not themselves contain a comma.
            corTmp(i) = ele.GetAttribute("route") & ", " & ele.GetAttribute("dir")
        Next
        For i = 0 To k - 1
            s1 = Split(corTmp(i), ",")(0)
            s2 = Trim(Split(corTmp(i), ",")(1))
            SearchString = "//tms_config/corridor[@route='" & s1 & "'  and  @dir='" & s2 & "']/r_node"
            xmlNode = xmlrnode.SelectNodes(SearchString)
            staN = xmlNode.Count
            p = 0
            For j = 0 To staN - 1
                ele = xmlNode(j)
                corStr = ele.GetAttribute("station_id")
                ' Only r_nodes with a non-empty station_id count as stations; lstCorridors_Click
                ' applies the same filter when it fills the arrays sized from this count.
                If corStr <> "" Then p = p + 1
            Next
            ' A corridor needs at least two stations to form one link. gStationCount is appended
            ' in step with lstCorridors, so list index i also indexes gStationCount.
            If p >= 2 Then
                lstCorridors.Items.Add(corTmp(i))
                gStationCount.Add(p)
            End If
        Next

        ' Series 0 holds the base map of all corridors and series 1 holds the highlighted corridor
        ' or station range.
        Commander1.Chart = TChart1
        For i = 0 To 1
            TChart1.Series(i).Clear()
        Next
        ' Every listed corridor is drawn into series 0 once at startup.
        For i = 0 To lstCorridors.Items.Count - 1
            Call plotCorridor(i, True)
        Next


    End Sub


    ''' <summary>
    ''' Plots the stations of the corridor at list position Index, into series 0 when basemap is
    ''' True and into series 1 otherwise.
    ''' </summary>
    Public Sub plotCorridor(ByVal Index As Integer, ByVal basemap As Boolean)
        Dim s3 As String, sa As String
        Dim SearchString As String, xmlNodeK As XmlNodeList
        Dim staN, k As Integer, e1 As Exception, ele As XmlElement
        Dim es, ns As Double

        s3 = lstCorridors.Items(Index)
        sa = Split(s3, ",")(0) : s3 = Trim(Split(s3, ",")(1))
        txtOutput.Text = txtOutput.Text & sa & "," & s3 & "  Plotted" & vbCrLf
        SearchString = "//tms_config/corridor[@route='" & sa & "'  and  @dir='" & s3 & "']/r_node"

        Try
            xmlNodeK = xmlrnode.SelectNodes(SearchString)
        Catch e1
            txtOutput.Text = e1.Message & vbCrLf
        End Try

        staN = xmlNodeK.Count
        For k = 0 To staN - 1
            ele = xmlNodeK(k)
            If ele.GetAttribute("station_id") <> "" Then
                ' Easting and northing are converted from the attribute strings by implicit
                ' conversion to Double.
                es = ele.GetAttribute("easting")
                ns = ele.GetAttribute("northing")
                If basemap Then
                    TChart1.Series(0).Add(es, ns)
                Else
                    TChart1.Series(1).Add(es, ns)
                End If
            End If
        Next

    End Sub

    Private Sub lstCorridors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCorridors.Click
        Dim s3 As String, sa As String, SearchString As String, xmlNodeK As XmlNodeList
        Dim staN, k, i As Integer, ee, nn, eb, nb As Double, ele As XmlElement, e1 As Exception

        If lstCorridors.SelectedIndex = -1 Then Exit Sub
        ' Series 1 is cleared so only the newly selected corridor is highlighted.
        TChart1.Series(1).Clear()
        txtOutput.Text = ""
        i = lstCorridors.SelectedIndex
        Call plotCorridor(i, False)

        's3 = route and dir (corridor)
        s3 = lstCorridors.Items(i)
        sa = Split(s3, ",")(0) : s3 = Trim(Split(s3, ",")(1))
        SearchString = "//tms_config/corridor[@route='" & sa & "'  and  @dir='" & s3 & "']/r_node"

        Try
            xmlNodeK = xmlrnode.SelectNodes(SearchString)
        Catch e1
            txtOutput.Text = e1.Message & vbCrLf
        End Try

        staN = xmlNodeK.Count
        ' The arrays are sized from the count taken at load time; gStaCount is then reset and
        ' counted again in the loop, so with an unchanged XML both counts agree.
        gStaCount = gStationCount(i)

        ReDim detList(gStaCount - 1)
        ReDim mileP(gStaCount - 1)
        ReDim sLimit(gStaCount - 1)
        ReDim staID(gStaCount - 1)
        ReDim staLabel(gStaCount - 1)
        ReDim gpsXY(gStaCount - 1)

        lstOrigin.Items.Clear()
        lstDest.Items.Clear()
        gStaCount = 0
        k = 0
        For i = 0 To staN - 1
            ele = xmlNodeK(i)
            If ele.GetAttribute("station_id") <> "" Then
                ee = ele.GetAttribute("easting")
                nn = ele.GetAttribute("northing")
                If k = 0 Then
                    mileP(k) = 0
                Else
                    ' Mile points accumulate the straight-line distance between consecutive
                    ' stations, with eb and nb holding the previous station. Example: stations
                    ' 3000 apart in easting and 4000 apart in northing are 5000 units apart, and
                    ' 5000 / 1609.344 (metres per mile) adds 3.107 mi.
                    mileP(k) = mileP(k - 1) + Math.Sqrt((eb - ee) ^ 2 + (nb - nn) ^ 2) / 1609.344
                End If
                gpsXY(k).easting = ee : gpsXY(k).northing = nn
                ' The dets attribute keeps its raw space-separated form here; computeTraveltime
                ' splits it per station.
                detList(k) = ele.GetAttribute("dets")
                sLimit(k) = ele.GetAttribute("s_limit")
                staID(k) = ele.GetAttribute("station_id")
                staLabel(k) = ele.GetAttribute("label")
                lstOrigin.Items.Add(staID(k) & ", mp=" & Format(mileP(k), "#0.000") & "mi")
                lstDest.Items.Add(staID(k) & ", mp=" & Format(mileP(k), "#0.000") & "mi")
                eb = ee : nb = nn
                gStaCount = gStaCount + 1
                k = k + 1
            End If
        Next
        ' By default the origin is the first station and the destination the last, so the whole
        ' corridor is selected.
        lstOrigin.SelectedIndex = 0
        lstOrigin.Show()
        lstDest.SelectedIndex = gStaCount - 1
        lstDest.Show()
    End Sub

    Private Sub lstOrigin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOrigin.Click
        Call plotSelectedStations()
    End Sub
    Private Sub lstDest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDest.Click
        Call plotSelectedStations()
    End Sub

    ''' <summary>
    ''' Highlights the stations from origin to destination; list positions match gpsXY indices
    ''' because both were filled in the same loop.
    ''' </summary>
    Public Sub plotSelectedStations()
        Dim startP, EndP, i As Integer
        TChart1.Series(1).Clear()
        startP = lstOrigin.SelectedIndex
        EndP = lstDest.SelectedIndex
        If startP = -1 Or EndP = -1 Then Exit Sub
        If EndP < startP Then
            MessageBox.Show("The destination mile point must be greater than that of the selected Origin !!!", "Selection Error")
            Exit Sub
        End If

        For i = startP To EndP
            TChart1.Series(1).Add(gpsXY(i).easting, gpsXY(i).northing)
        Next
    End Sub

    Private Sub btnSpeed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSpeed.Click
        Dim discharge() As Integer, occupancy() As Single, detID As Integer
        Dim i As Integer, f As frmLineGraph, timing As DateTime, speed() As Single
        Dim outStr As String

        If unzip1.zipFilename = "" Then
            MessageBox.Show("You must browse and load a *.traffic file first.")
            Exit Sub
        End If
        If Not IsNumeric(txtDetID.text) Then
            MessageBox.Show("Please enter the detector number!!!")
            Exit Sub
        End If
        detID = CInt(txtDetID.text)
        Call unzip1.getDetData(detID, discharge, occupancy)
        If discharge Is Nothing Then
            MessageBox.Show("The detector data does not exist.")
            Exit Sub
        End If
        ' Speed30sec derives a 30-second speed series from volume and occupancy, given 55 as the
        ' third argument.
        Call pubUtility.Speed30sec(discharge, occupancy, 55, speed)
        timing = DateTime.Parse("00:00")
        f = New frmLineGraph
        f.TChart1.Header.Text = "Det=" & detID.ToString & ": " & "30 sec vol and speed"
        f.TChart1.Series(0).Title = "vol"
        f.TChart1.Series(1).Title = "speed"
        f.TChart1.Axes.Left.Title.Text = "vol"
        f.TChart1.Axes.Right.Title.Text = "speed"

        outStr = "hh:mm:ss,  vol,  occ, spd" & Chr(13) & Chr(10)
        ' Chart points are stamped with the start of each 30-second interval, but the text rows
        ' are formatted after the advance and so carry the interval's end.
        For i = 0 To 2879
            f.TChart1.Series(0).Add(timing, discharge(i))
            f.TChart1.Series(1).Add(timing, speed(i))
            timing = timing.AddSeconds(30)
            outStr = outStr & Format(timing, "HH:mm:ss") & _
            String.Format(", {0},  {1:F4},  {2:F4}", discharge(i), occupancy(i), speed(i)) & Chr(13) & Chr(10)
        Next
        txtOutput.text = txtOutput.text & outStr
        f.Show()

    End Sub

    Private Sub btnTravelTime_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        computeTraveltime()
    End Sub

    ''' <summary>
    ''' Builds gSpdMat1min (stations by minutes) from the detectors of the selected corridor, then
    ''' runs the chosen algorithm, which writes ttMatrix.bin. Returns False only when a precondition
    ''' message is shown, and btnReadTT_Click relies on that.
    ''' </summary>
    Private Function computeTraveltime() As Boolean
        Dim qStart, k, tStart, detT As Integer, detData(,) As Single, detData1(,) As Single, tmpS As Single, errMsg As String
        Dim tLst() As Integer, c1 As Integer, occT As Integer, speed2() As Single
        Dim occData1() As Single, corridor As String, stationDet() As String, detC As Integer

        If unzip1.zipFilename = "" Then
            MessageBox.Show("You must browse and load a *.traffic file first.", "Usage Error")
            Return False
        End If
        If lstCorridors.SelectedIndex = -1 Then
            MessageBox.Show("You must select a corridor, origin, and destination.", "Usage Error")
            Return False
        End If

        corridor = lstCorridors.SelectedItem
        txtOutput.text = txtOutput.text & "*** Computing route:" & corridor & "..." & vbCrLf
        Application.DoEvents()
        ' detData holds one 30-second speed per station, and -1 marks a slot with no usable
        ' detector.
        ReDim detData(gStaCount - 1, 2879)

        errMsg = ""

        For qStart = 0 To gStaCount - 1
            stationDet = Split(detList(qStart), " ")
            ReDim detData1(stationDet.Length - 1, 2879)
            For detC = 0 To stationDet.Length - 1
                ' Each detector token drops its first character before conversion, so a token
                ' "x123" reads detector 123.
                detT = CInt(stationDet(detC).Substring(1))
                Call unzip1.getDetData(detT, tLst, occData1)

                ' A detector with no data fills its row with -1 so the station average below skips
                ' it, and the station is named in errMsg.
                If tLst Is Nothing Then
                    errMsg = errMsg & "Det=" & detT & " nodata, in sta=" & _
                    staID(qStart) & vbCrLf
                    For tStart = 0 To 2879
                        detData1(detC, tStart) = -1
                    Next
                Else
                    ' Each detector's speed uses its own station's speed limit from the s_limit
                    ' attribute.
                    Call pubUtility.Speed30sec(tLst, occData1, CSng(sLimit(qStart)), speed2)
                    For tStart = 0 To 2879
                        detData1(detC, tStart) = speed2(tStart)
                    Next
                End If
            Next

            For tStart = 0 To 2879
                tmpS = 0 : occT = 0
                For detC = 0 To stationDet.Length - 1
                    ' Only non-negative detector speeds are averaged. Example: 50, 60 and a
                    ' missing detector give 110 / 2 = 55; if every detector is missing the station
                    ' slot becomes -1.
                    If detData1(detC, tStart) >= 0 Then
                        tmpS = tmpS + detData1(detC, tStart)
                        occT = occT + 1
                    End If
                Next
                If occT = 0 Then
                    detData(qStart, tStart) = -1
                Else
                    detData(qStart, tStart) = tmpS / occT
                End If
            Next
        Next
        ' The matrix has tiMax columns built from pairs of 30-second slots, so tiMax * 2 - 1 must
        ' not exceed 2879.
        ReDim gSpdMat1min(gStaCount - 1, tiMax - 1)
        For qStart = 0 To gStaCount - 1
            For tStart = 0 To tiMax - 1
                tmpS = 0 : occT = 0 : k = 0
                For k = 0 To 1
                    ' occT counts missing halves here, unlike the loop above where it counted
                    ' valid detectors.
                    If detData(qStart, tStart * 2 + k) = -1 Then
                        occT = occT + 1
                    Else
                        tmpS = tmpS + detData(qStart, tStart * 2 + k)
                    End If
                Next
                Select Case occT
                    ' One half missing: tmpS holds only the valid half, e.g. -1 and 48 give 48.
                    ' Neither missing: 50 and 60 give 55. Both missing: the first half-slot of the
                    ' station whose index pubUtility.ModCir returns for qStart - 1 is copied,
                    ' which may itself be -1.
                    Case 1 : gSpdMat1min(qStart, tStart) = tmpS
                    Case 0 : gSpdMat1min(qStart, tStart) = tmpS / 2
                    Case Else
                        gSpdMat1min(qStart, tStart) = detData(pubUtility.ModCir(qStart - 1, gStaCount), tStart * 2)
                End Select
            Next
        Next

        txtOutput.Text = txtOutput.Text & errMsg & vbCrLf
        ' imputeSpeedMatrix returns the count it reports below as spatially imputed stations.
        c1 = imputeSpeedMatrix()
        txtOutput.Text = txtOutput.Text & String.Format("*** Total {0} stations spatially imputed.", c1) & vbCrLf
        For qStart = 0 To gStaCount - 1
            For tStart = 0 To tiMax - 1
                ' Both algorithms divide by these speeds, so what remains negative becomes 60 and
                ' very low speeds are raised to 0.2, with each raised value marked by "*" in the
                ' output.
                If gSpdMat1min(qStart, tStart) < 0 Then
                    gSpdMat1min(qStart, tStart) = 60
                ElseIf gSpdMat1min(qStart, tStart) < 0.2 Then
                    gSpdMat1min(qStart, tStart) = 0.2
                    txtOutput.Text = txtOutput.Text & "*"
                End If
            Next
        Next
        txtOutput.Text = txtOutput.Text & "*** Speed matrix computation done." & vbCrLf
        Application.DoEvents()

        ' The radio button picks the algorithm, and btnReadTT_Click uses the same check to title
        ' its graph.
        If rdoRTMC.Checked Then
            Call TMCAlgorithm()
        Else
            Call LinearAlgorithm()
        End If
        Return True
    End Function

    ''' <summary>
    ''' For each link and start minute, guesses the arrival minute, averages travel time over a
    ''' linear speed profile between the two stations, and keeps the guess whose travel time best
    ''' falls inside that minute. Times are stored in seconds.
    ''' </summary>
    Private Sub LinearAlgorithm()
        Dim sT As Single, discretT As Integer, maxT As Integer, D_K As Single, i_K As Single, qStart, tStart, qTime, m As Integer
        Dim r, minV As Single, minIndex As Integer, tt() As Single, avgV() As Single, fileNum As Integer
        Dim tTimeMat(,) As Single = New Single(gStaCount - 1, tiMax - 1) {}
        ' The link is split into five equal pieces, each timed at its midpoint speed.
        discretT = 5
        For qStart = 0 To gStaCount - 2
            D_K = CSng(mileP(qStart + 1) - mileP(qStart))
            r = D_K / discretT
            For tStart = 0 To tiMax - 1
                ' maxT is the link time in minutes at the upstream speed, scaled by 2.5 so slower
                ' arrival speeds stay within the search. Example: 1 mi at 60 mph gives ceil(1) =
                ' 1, then floor(2.5) = 2 candidate minutes.
                maxT = CInt(Ceiling(D_K * 3600 / (gSpdMat1min(qStart, tStart) * 60)))
                maxT = Floor(maxT * 2.5)
                ReDim tt(maxT - 1)
                ReDim avgV(maxT - 1)
                For qTime = 0 To maxT - 1
                    sT = 0
                    For m = 0 To discretT - 1
                        ' Speed rises linearly from the upstream station at tStart to the
                        ' downstream station at the candidate arrival minute, wrapped by Mod
                        ' tiMax. Since r = D_K / 5, piece m sits at fraction (m + 0.5) / 5; with
                        ' 60 and 30 mph, piece 0 runs at 60 - 0.1 * 30 = 57 mph.
                        i_K = gSpdMat1min(qStart, tStart) + (m + 0.5) * r * (gSpdMat1min(qStart + 1, (tStart + qTime) Mod (tiMax)) - gSpdMat1min(qStart, tStart)) / D_K
                        sT = sT + r * 3600 / i_K
                    Next
                    ' tt is the gap between the computed time and the middle of candidate minute
                    ' qTime, e.g. qTime 1 is compared with 90 seconds.
                    tt(qTime) = Abs(sT - 60 * (qTime + 0.5))
                    avgV(qTime) = sT
                Next
                '** find the min time 
                minV = 100000
                For qTime = 0 To maxT - 1
                    ' With <= a tie goes to the later candidate minute.
                    If tt(qTime) <= minV Then
                        minV = tt(qTime)
                        minIndex = qTime
                    End If
                Next
                tTimeMat(qStart, tStart) = avgV(minIndex)
            Next
        Next
        ' The file holds the station count followed by the whole matrix; row gStaCount - 1 stays
        ' zero because links run only to gStaCount - 2. loadTTmatrix reads it back in that order.
        fileNum = FreeFile()
        FileOpen(fileNum, Application.StartupPath & "\ttMatrix.bin", OpenMode.Binary, OpenAccess.Write)
        FilePut(fileNum, gStaCount)
        FilePut(fileNum, tTimeMat)
        FileClose(fileNum)
    End Sub

    ''' <summary>
    ''' Times each link per start minute in steps: a speed is chosen for the current third of the
    ''' link and the current minute, and the trip advances until distRemain returns -1. Results are
    ''' seconds, saved in the same file layout as LinearAlgorithm.
    ''' </summary>
    Private Sub TMCAlgorithm()
        Dim qStart, tStart As Integer, k As Single, D_K, d_remain, t_remain, iK, _ttime, i_K As Single, i As Integer
        Dim tTimeMat(,) As Single = New Single(gStaCount - 1, tiMax - 1) {}

        For qStart = 0 To gStaCount - 2
            D_K = CSng(mileP(qStart + 1)) - CSng(mileP(qStart))
            For tStart = 0 To tiMax - 1
                ' For each link and start minute, d_remain counts miles covered and t_remain
                ' counts seconds spent. Both restart at zero.
                _ttime = 0 : d_remain = 0 : t_remain = 0
                While distRemain(D_K, d_remain) <> -1
                    iK = chooseSpeed(qStart, tStart, d_remain, t_remain)
                    k = distRemain(D_K, d_remain)
                    i_K = timeRemain(t_remain)
                    ' _ttime is the seconds needed to cover the k miles left at speed iK. If that
                    ' exceeds i_K, only i_K seconds are spent and the distance advances by iK *
                    ' i_K / 3600 miles, so the next pass can pick a new speed.
                    _ttime = k * 3600 / iK
                    If _ttime > i_K Then
                        t_remain = t_remain + i_K
                        d_remain = d_remain + iK * (i_K / 3600)
                    Else
                        t_remain = t_remain + _ttime
                        d_remain = d_remain + k
                    End If
                End While
                tTimeMat(qStart, tStart) = t_remain
            Next
        Next
        i = FreeFile()
        FileOpen(i, Application.StartupPath & "\ttMatrix.bin", OpenMode.Binary, OpenAccess.Write)
        FilePut(i, gStaCount)
        FilePut(i, tTimeMat)
        FileClose(i)
    End Sub


    ''' <summary>
    ''' Returns, in seconds, the time to travel the whole corridor starting at minute startIndex,
    ''' using the same stepping as TMCAlgorithm; it reads gSpdMat1min, so computeTraveltime must
    ''' have run first.
    ''' </summary>
    Public Function TMCAlgStartIndex(ByVal startIndex As Integer) As Single
        Dim q, t As Integer, k As Single, D_K, d_remain, t_remain, iK, _ttime, i_K As Single
        t = startIndex
        t_remain = 0
        ' Unlike TMCAlgorithm, t_remain is not reset per link. Elapsed time therefore carries
        ' along the corridor, and later links read later minutes. The result spans every link from
        ' the first station to the last.
        For q = 0 To gStaCount - 2
            D_K = CSng(mileP(q + 1) - mileP(q))
            _ttime = 0 : d_remain = 0
            While distRemain(D_K, d_remain) <> -1
                iK = chooseSpeed(q, t, d_remain, t_remain)
                k = distRemain(D_K, d_remain)
                i_K = timeRemain(t_remain)
                _ttime = k * 3600 / iK
                If _ttime > i_K Then
                    t_remain = t_remain + i_K
                    d_remain = d_remain + iK * (i_K / 3600)
                Else
                    t_remain = t_remain + _ttime
                    d_remain = d_remain + k
                End If
            End While
        Next
        TMCAlgStartIndex = t_remain
    End Function
    ''' <summary>
    ''' Picks the speed at which the trip continues, given miles and seconds already spent on link
    ''' staIndex that started at minute timeIndex.
    ''' </summary>
    Public Function chooseSpeed(ByVal staIndex As Integer, ByVal timeIndex As Integer, _
        ByVal currentTdist As Single, ByVal currentTTime As Single) As Single
        Dim segDist As Single, avgPartitionDist As Single, mTime As Integer, stepN As Integer, avgSpeed As Single, timeS As Integer
        segDist = CSng(mileP(staIndex + 1) - mileP(staIndex))
        avgPartitionDist = segDist / 3
        ' Elapsed whole minutes shift the column read, wrapped by Mod tiMax. Example: a link of
        ' 1.5 mi has thirds of 0.5 mi; after 0.7 mi and 130 s, stepN is 1 and mTime is 2, so the
        ' average of both stations at minute timeIndex + 2 is used.
        mTime = Floor(currentTTime / 60)
        stepN = CInt(Floor(currentTdist / avgPartitionDist))
        timeS = (timeIndex + mTime) Mod tiMax
        ' stepn =0 , choose from station j; stepn =1 , choose average; 2 choose the station j+1
        Select Case stepN
            Case 0 : avgSpeed = gSpdMat1min(staIndex, timeS)
            Case 1 : avgSpeed = (gSpdMat1min(staIndex, timeS) + gSpdMat1min(staIndex + 1, timeS)) / 2
            Case 2 : avgSpeed = gSpdMat1min(staIndex + 1, timeS)
            ' Distance at or beyond the full link length gives stepN 3 or more and returns -1.
            Case Else : avgSpeed = -1
        End Select
        chooseSpeed = avgSpeed
    End Function

    Private Sub btnReadTT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadTT.Click
        Dim j, OrigStation, destStation, startTime As Integer, timing As DateTime
        Dim f As frmLineGraph, outStr1 As String
        Dim travelTime(1439) As Single, MyStreamWriter As StreamWriter, myProcess As Process
        Dim tmp As DateTime, tmp1 As Integer

        ' The button stays disabled during the run so it cannot start again while events are
        ' pumped by DoEvents.
        btnReadTT.Enabled = False
        If Not computeTraveltime() Then btnReadTT.Enabled = True : Exit Sub
        ' The matrix is read back from ttMatrix.bin just written by computeTraveltime rather than
        ' from memory.
        Call loadTTmatrix()
        ' If the stored station count differs from the listed stations, the run ends after
        ' re-enabling the button, as it does when computeTraveltime stops at one of its messages.
        If gTTMatrix.GetLength(0) <> lstOrigin.Items.Count Then btnReadTT.Enabled = True : Exit Sub

        OrigStation = lstOrigin.SelectedIndex
        destStation = lstDest.SelectedIndex

        outStr1 = "Selected O/D Travel Time" & vbCrLf & _
        String.Format("Origin=[{0}, {1}] ---> Destination=[{2}, {3}]", lstOrigin.SelectedItem, _
        staLabel(lstOrigin.SelectedIndex), lstDest.SelectedItem, staLabel(lstDest.SelectedIndex)) & vbCrLf
        outStr1 = outStr1 & "Start, Minutes" & vbCrLf

        ' startTime reaches 1439, so gTTMatrix must have at least 1440 columns, i.e. tiMax at
        ' least 1440.
        For startTime = 0 To 1439
            ' Travel time starts as the first link's time at the start minute, in seconds;
            ' otherwise it keeps the array's zero value.
            If destStation > OrigStation Then travelTime(startTime) = gTTMatrix(OrigStation, startTime)
            ' Row destStation - 1 ends at the destination, so it is the last one added. When
            ' origin equals destination no link is counted, and the travel time is 0.
            For j = OrigStation + 1 To destStation - 1
                ' Each later link is read at the start minute plus the whole minutes already
                ' travelled. Example: start 480 (08:00) with 150 s so far gives floor(2.5) = 2, so
                ' column 482 is read.
                tmp1 = (Floor(travelTime(startTime) / 60) + startTime) Mod tiMax
                travelTime(startTime) = travelTime(startTime) + gTTMatrix(j, tmp1)
            Next
        Next

        tmp = DateTime.Parse("00:00")
        For startTime = 0 To 1439
            outStr1 = outStr1 & Format(tmp, "HH:mm:ss") & _
            String.Format(", {0:F2}", travelTime(startTime) / 60) & vbCrLf 'minutes
            tmp = tmp.AddMinutes(1)
        Next
        Application.DoEvents()
        f = New frmLineGraph
        If rdoRTMC.Checked Then
            f.Text = "RTMC Algorithm: Total Travel Time per Start Time"
        Else
            f.Text = "Linear Algorithm: Total Travel Time per Start Time"
        End If
        timing = DateTime.Parse("00:00")
        ' The designer series are removed; constructing PointsT on the chart adds it as the only
        ' series, so Series(0) below refers to it.
        f.TChart1.Series.Clear()
        Dim PointsT As New Steema.TeeChart.Styles.Line(f.TChart1.Chart)
        f.TChart1.Header.Text = "TT: origin=" & lstOrigin.SelectedItem & " -->  Destination=" & lstDest.SelectedItem
        f.TChart1.Axes.Left.Title.Text = "Travel Time (minutes)"
        f.TChart1.Axes.Bottom.Title.Text = "Start Time"
        PointsT.Title = "TTT"
        PointsT.Color = Color.Blue
        For startTime = 0 To 1439
            f.TChart1.Series(0).Add(timing, travelTime(startTime) / 60)
            timing = timing.AddSeconds(60)
        Next
        f.Show()

        ' The text report is written and opened in Notepad only when the checkbox is set,
        ' overwriting the previous file.
        If chkNotepad.Checked Then
            MyStreamWriter = New StreamWriter(Application.StartupPath & "\TToutput.txt")
            MyStreamWriter.Write(outStr1) '
            MyStreamWriter.Close()

            myProcess = New Process()
            myProcess.StartInfo.FileName = "Notepad.exe"
            myprocess.StartInfo.Arguments = Application.StartupPath & "\TToutput.txt"
            myProcess.Start()
        End If
        btnReadTT.Enabled = True

    End Sub

    ''' <summary>
    ''' Reads ttMatrix.bin in the order it is written: first the station count, then the matrix.
    ''' </summary>
    Private Sub loadTTmatrix()
        Dim i, staCount As Integer

        i = FreeFile()
        FileOpen(i, Application.StartupPath & "\ttMatrix.bin", OpenMode.Binary, OpenAccess.Read)
        FileGet(i, staCount)
        ' The matrix is read as tiMax columns, as both algorithms write it.
        ReDim gTTMatrix(staCount - 1, tiMax - 1)
        FileGet(i, gTTMatrix)
        FileClose(i)
    End Sub

    Private Sub lstOrigin_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOrigin.DoubleClick
        If lstOrigin.SelectedIndex = -1 Then Exit Sub
        ' List positions index the station arrays directly, since both were filled in the same
        ' loop of lstCorridors_Click.
        txtOutput.text = String.Format("Station = {0}, {1}, detectors = {2}", lstOrigin.SelectedItem, _
        staLabel(lstOrigin.SelectedIndex), detList(lstOrigin.SelectedIndex)) & vbCrLf
    End Sub

    Private Sub lstDest_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDest.DoubleClick
        If lstDest.SelectedIndex = -1 Then Exit Sub
        txtOutput.text = String.Format("Station = {0}, {1}, detectors = {2}", lstDest.SelectedItem, _
        staLabel(lstDest.SelectedIndex), detList(lstDest.SelectedIndex)) & vbCrLf
    End Sub

    Private Sub btnShowSlimits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowSlimits.Click
        Dim i As Integer, str As String
        ' gStaCount and the origin list have the same length after a corridor is selected, so
        ' items and limits line up by index.
        For i = 0 To gStaCount - 1
            str = str & lstOrigin.Items(i) & ": " & sLimit(i) & "mph" & vbCrLf
        Next
        txtOutput.text = txtOutput.text & str
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtOutput.Text = ""
    End Sub

    ''' <summary>
    ''' Plots corridor-wide travel times from TMCAlgStartIndex for every start minute, reading
    ''' gSpdMat1min as left by the last computeTraveltime run.
    ''' </summary>
    Private Sub btnTTUsingSpeedMat_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim travelTime(1439) As Single, t As DateTime, i As Integer
        Dim f As frmLineGraph, PointsT As Steema.TeeChart.Styles.Line
        For i = 0 To 1439
            travelTime(i) = TMCAlgStartIndex(i)
        Next
        f = New frmLineGraph
        f.Text = "RTMC Algorithm: Total Travel Time per Start Time"
        t = DateTime.Parse("00:00")
        f.TChart1.Series.Clear()
        PointsT = New Steema.TeeChart.Styles.Line(f.TChart1.Chart)
        f.TChart1.Header.Text = "TT: origin=" & lstOrigin.SelectedItem & " -->  Destination=" & lstDest.SelectedItem
        f.TChart1.Axes.Left.Title.Text = "minutes"
        PointsT.Title = "TTT"
        PointsT.Color = Color.Blue
        For i = 0 To 1439
            f.TChart1.Series(0).Add(t, travelTime(i) / 60)
            t = t.AddSeconds(60)
        Next
        f.Show()
    End Sub


    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' If opening the PDF throws, the HTML help beside the executable is opened instead.
            System.Diagnostics.Process.Start(Application.StartupPath & "\help.pdf")
        Catch ex As Exception
            System.Diagnostics.Process.Start(Application.StartupPath & "\help.htm")
        End Try
    End Sub
End Class

''' <summary>The rules the travel-time jobs rest on.</summary>
Public Class TravelTimeRuleTests

    <Fact>
    Public Sub DistanceRemainsToTheNextThirdOfTheLink()
        Assert.Equal(0.8, distRemain(3, 1.2), 4)
        Assert.Equal(1, distRemain(3, 1))          ' on a probe: a whole third
        Assert.Equal(1, distRemain(3, 0.9995))     ' within 0.001 of a probe: the next whole third
        Assert.Equal(-1, distRemain(3, 2.9995))    ' at the station
    End Sub

    <Fact>
    Public Sub TimeRemainsToTheNextWholeMinuteAndIndexesWrap()
        Assert.Equal(55, timeRemain(125), 4)
        Assert.Equal(60, timeRemain(179.9), 4)
        Assert.Equal(60, timeRemain(0))
        Assert.Equal(2879, ModCir(-1, 2880))
        Assert.Equal(1, ModCir(2881, 2880))
    End Sub

    <Fact>
    Public Sub ChooseSpeedTakesUpstreamMeanOrDownstreamByThirdAtTheMinuteReached()
        mileP = {0, 3}
        gSpdMat1min = New Single(1, 1439) {}
        gSpdMat1min(0, 1435) = 30 : gSpdMat1min(1, 1435) = 60 : gSpdMat1min(0, 5) = 20
        Using f As New frmMain
            Assert.Equal(30, f.chooseSpeed(0, 1435, 0.5, 59))
            Assert.Equal(45, f.chooseSpeed(0, 1435, 1.5, 0))
            Assert.Equal(60, f.chooseSpeed(0, 1435, 2.5, 0))
            Assert.Equal(-1, f.chooseSpeed(0, 1435, 3, 0))
            Assert.Equal(20, f.chooseSpeed(0, 1435, 0, 600))
        End Using
    End Sub

    <Fact>
    Public Sub AStationWithAlmostNoDataTakesItsNearestGoodNeighbour()
        gStaCount = 4
        gSpdMat1min = New Single(3, 1439) {}
        For t = 0 To 1439
            gSpdMat1min(0, t) = 50 : gSpdMat1min(1, t) = 40 : gSpdMat1min(2, t) = -1 : gSpdMat1min(3, t) = 30
        Next
        gSpdMat1min(2, 0) = 70 : gSpdMat1min(2, 1) = -2
        Assert.Equal(1, imputeSpeedMatrix())
        Assert.Equal(40, gSpdMat1min(2, 2))    ' stations 1 and 3 are as near: the first one
        Assert.Equal(70, gSpdMat1min(2, 0))    ' its own data stays
        Assert.Equal(-2, gSpdMat1min(2, 1))    ' only -1 is replaced
        Assert.Equal(-1, nearestIndex(0, New ArrayList))
    End Sub

    ''' <summary>
    ''' I-35W with 5% occupancy everywhere but two jams: detector 101 (S1) in minute 1000 and 301
    ''' (S3) in minute 0. S2 has no detector in the archive.
    ''' </summary>
    Private Shared Function ComputeWithJams(origin As Integer, destination As Integer) As frmLineGraph
        Dim early = Occ(90), late = Occ(90)
        early(0) = 2 : early(1) = 28 : early(2) = 2 : early(3) = 28
        late(4000) = 2 : late(4001) = 28 : late(4002) = 2 : late(4003) = 28
        Load("jams", "101.v30", Vol(5), "101.c30", late, "102.v30", Vol(5), "102.c30", Occ(90),
             "301.v30", Vol(5), "301.c30", early, "401.v30", Vol(5), "401.c30", Occ(90))
        Using f = OpenI35W()
            f.lstOrigin.SelectedIndex = origin
            f.lstDest.SelectedIndex = destination
            Raise(f, "btnReadTT_Click")
        End Using
        Return Newest(Of frmLineGraph)()
    End Function

    <Fact>
    Public Sub AStationWithoutDetectorsTakesTheUpstreamSpeedOfTheSameMinute()
        ComputeWithJams(0, 3).Dispose()
        Assert.True(gSpdMat1min(0, 1000) < gSpdMat1min(0, 999) - 10)
        Assert.Equal(gSpdMat1min(0, 1000), gSpdMat1min(1, 1000))
        Assert.Equal(gSpdMat1min(0, 999), gSpdMat1min(1, 999))
    End Sub

    <Fact>
    Public Sub LinkTimesChainAtTheMinuteTheTripReachesEachLink()
        Using g = ComputeWithJams(1, 3)
            Assert.True(gTTMatrix(2, 0) > gTTMatrix(2, 1439) + 10)
            ' Leaving at 23:59, the trip reaches S3 after midnight, in S3's jam.
            Dim reach = (Math.Floor(gTTMatrix(1, 1439) / 60) + 1439) Mod 1440
            Assert.Equal(0, reach)
            Assert.Equal((gTTMatrix(1, 1439) + gTTMatrix(2, 0)) / 60, g.TChart1.Series(0).YValues(1439), 4)
            Assert.Equal((gTTMatrix(1, 1438) + gTTMatrix(2, 1439)) / 60, g.TChart1.Series(0).YValues(1438), 4)
        End Using
    End Sub

End Class

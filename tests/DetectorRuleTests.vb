''' <summary>The rules the detector jobs rest on: unZip's lookups and the 30-second conversions.</summary>
Public Class DetectorRuleTests

    <Fact>
    Public Sub DetListFindsTheFirstEntryAndMissesUnknownNames()
        Load("firstentry", "101.v30", Vol(5), "102.v30", Vol(10))
        ' Two entries hold different data, so reading 5 shows that the lookup reached 101.v30 and
        ' not the other entry.
        Assert.Equal(5, unzip1.getVol("101.v30")(0))
        ' A name that is not in the archive gives Nothing, not an empty array. The same holds for
        ' an occupancy name whose detector has only a volume entry.
        Assert.Null(unzip1.getVol("999.v30"))
        Assert.Null(unzip1.getOcc("101.c30"))
    End Sub

    <Fact>
    Public Sub VolumeAbove45IsMissing()
        Load("badbytes", "101.v30", New Byte() {45, 46, 255, 0})
        ' Raw bytes up to 45 are kept as they are. The bytes 46 and 255 both become -1, the mark
        ' for a missing value.
        Assert.Equal({45, -1, -1, 0}, unzip1.getVol("101.v30").Take(4))
    End Sub

    <Fact>
    Public Sub OccupancyComesFromC30ElseO30WithItsDivisorAndA100PercentCap()
        ' Detector 101 has both occupancy entries, 102 has only o30, and 103 has a c30 value too
        ' large to be valid.
        Load("occupancy", "101.v30", Vol(1), "101.c30", Occ(300), "101.o30", Occ(100), "102.v30", Vol(1), "102.o30", Occ(300),
             "103.v30", Vol(1), "103.c30", Occ(2000))
        Dim volumes() As Integer = Nothing, occupancy() As Single = Nothing
        unzip1.getDetData(101, volumes, occupancy)
        ' c30 wins when both entries exist: the raw 300 / 18 = 16.667. Taken from o30 the value
        ' would have been 10.
        Assert.Equal(16.667, occupancy(0), 3)
        unzip1.getDetData(102, volumes, occupancy)
        ' The o30 divisor is 10, so 300 / 10 = 30. The last index is checked, so the whole day is
        ' converted.
        Assert.Equal(30, occupancy(2879), 3)
        unzip1.getDetData(103, volumes, occupancy)
        ' 2000 / 18 = 111.1, which is capped at 100 percent.
        Assert.Equal(100, occupancy(0))
    End Sub

    <Fact>
    Public Sub OneMinuteValuesDoubleOrKeepAMissingHalf()
        Dim vol(2879) As Integer, occ(2879) As Single, vol1() As Integer = Nothing, occ1() As Single = Nothing
        Array.Copy({3, 4, 7, -1, -1, -1}, vol, 6)
        Array.Copy(New Single() {4, 6, 5, -1, -1, -1}, occ, 6)
        convTraffic1min(vol, occ, vol1, occ1)
        ' Each minute joins two 30-second values. 3 + 4 = 7. For 7 and a missing half, the known
        ' half is doubled to 14. When both halves are missing the minute gets 0.
        Assert.Equal({7, 14, 0}, vol1.Take(3))
        ' Occupancy is averaged instead: (4 + 6) / 2 = 5. A single known half of 5 is kept as 5,
        ' and two missing halves give 0.
        Assert.Equal(New Single() {5, 5, 0}, occ1.Take(3))
    End Sub

    <Fact>
    Public Sub SpeedIsTheLimitOnADayOfFewerThanFiveVehicles()
        Dim vol(2879) As Integer, occ(2879) As Single, spd() As Single = Nothing
        vol(100) = 4 : occ(100) = 5
        ' The whole day holds only 4 vehicles, fewer than five, so every interval gets the 55 mph
        ' limit whatever its occupancy.
        Speed30sec(vol, occ, 55, spd)
        Assert.All(spd, Sub(s) Assert.Equal(55, s))
        ' 300 vehicles in the first 100 intervals, the rest missing: the gaps take nothing away,
        ' and the missing early intervals get the free-flow speed.
        For i = 0 To 2879
            vol(i) = If(i < 100, 3, -1) : occ(i) = 8
        Next
        Speed30sec(vol, occ, 55, spd)
        Assert.Equal(59.8352, spd(200), 0.01)
    End Sub

    <Fact>
    Public Sub SpeedFollowsOccupancyAndFillsGaps()
        Dim vol = Enumerable.Repeat(5, 2880).ToArray(), occ = Enumerable.Repeat(5.0F, 2880).ToArray(), spd() As Single = Nothing
        vol(0) = -1 : vol(400) = -1 : occ(401) = 12 : occ(402) = 30
        Speed30sec(vol, occ, 55, spd)
        Assert.Equal(57.9255, spd(0), 0.01)     ' missing in the first three hours: the free-flow speed
        Assert.Equal(55.0293, spd(1), 0.01)     ' occupancy up to 10%
        Assert.Equal(55.0293, spd(400), 0.01)   ' missing later: the previous speed
        Assert.Equal(50.9745, spd(401), 0.01)   ' between 10% and 15%
        Assert.Equal(18.1132, spd(402), 0.01)   ' 15% and above
        Dim spd5() As Single = Nothing
        ' The input value equals its own index. Speed5min averages each run of ten 30-second
        ' values, so 2880 values give 288. Block 1 covers indices 10 to 19, whose mean is 14.5.
        Speed5min(Enumerable.Range(0, 2880).Select(Function(i) CSng(i)).ToArray(), spd5)
        Assert.Equal(288, spd5.Length)
        Assert.Equal(14.5, spd5(1))
    End Sub

End Class

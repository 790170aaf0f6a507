''' <summary>
''' Estimates traffic speeds from per-detector volume and occupancy data and prepares the shared
''' speed matrix. Speed30sec turns a day of 2880 thirty-second volume and occupancy values into 2880
''' speeds. Speed5min averages those speeds into 288 five-minute values. convTraffic1min folds the
''' raw 30-second pairs into 1440 one-minute values. imputeSpeedMatrix fills mostly empty rows of
''' gSpdMat1min from the nearest good row chosen by nearestIndex, so gSpdMat1min and gStaCount must
''' be set before it runs. distRemain and timeRemain are standalone step helpers.
''' </summary>
Module pubUtility

    ''' <summary>
    ''' Number of columns per station that imputeSpeedMatrix scans in gSpdMat1min; 1440 matches the
    ''' one-minute arrays built by convTraffic1min.
    ''' </summary>
    Public tiMax As Integer = 1440
    Public gStaCount As Integer
    Public gSpdMat1min(,) As Single
    Public gTTMatrix(,) As Single

    ''' <summary>
    ''' vol and occ need at least 2880 entries; spd30sec is reallocated to 2880 values, so whatever
    ''' array is passed in is replaced.
    ''' </summary>
    Public Sub Speed30sec(ByVal vol() As Integer, ByVal occ() As Single, ByVal SpeedLimit As Single, ByRef spd30sec() As Single)
        'Take vol and occ data for a given station and compute the speed estimate for each 30-sec interval over the day
        Dim Denominator As Single
        Dim Numerator As Single
        Dim SOF As Single
        Dim i, j, k As Integer
        Dim voltotal As Single
        Dim count As Short
        Dim tempocc As Single
        Dim const57 As Single
        Dim qi() As Single
        ReDim spd30sec(2879)
        ReDim qi(2879)
        Dim todayVolCount As Integer = 0

        ' qi is -1 when volume or occupancy is zero or missing and -2 when occupancy exceeds 10;
        ' otherwise it is positive, e.g. SpeedLimit 60, occ 5, vol 10 gives 60*5*52.8/1200 = 13.2.
        For i = 0 To 2879
            If vol(i) <= 0 Or occ(i) <= 0 Then
                qi(i) = -1
            Else
                If occ(i) <= 10 Then
                    qi(i) = SpeedLimit * occ(i) * 52.8 / (120 * vol(i))
                Else
                    qi(i) = -2 'the occ is over 10%
                End If
            End If
            ' Missing intervals (-1) add nothing to the day total.
            If vol(i) > 0 Then todayVolCount += vol(i)
        Next i
        ' No estimate is made in this case, and every interval simply gets SpeedLimit.
        If todayVolCount < 5 Then 'too small sample size of day
            For i = 0 To 2879
                spd30sec(i) = SpeedLimit
            Next i
            Return
        End If

        voltotal = 0 : count = 0
        For i = 0 To 2879
            If qi(i) > 0 Then
                voltotal = voltotal + qi(i)
                count = count + 1
            End If
        Next i

        ' tempocc is the mean of the positive qi values. SOF divides 120 times the volume of those
        ' same intervals by an occupancy-based sum, so intervals with qi of -1 or -2 count in
        ' neither.
        tempocc = voltotal / count
        const57 = 5227.2 / tempocc
        Numerator = 0
        For i = 0 To 2879
            If qi(i) > 0 Then
                Denominator = Denominator + vol(i)
                Numerator = Numerator + (occ(i) * 52.8 / tempocc) - (((occ(i) * 52.8 / tempocc) ^ 2) / const57)
            End If
        Next i
        SOF = (Denominator * 120) / (Numerator)

        For i = 0 To 2879
            ' A gap at interval 360 or later copies the first positive speed among the five
            ' previous intervals, which this loop has already filled. If none of them is positive,
            ' the gap keeps the 0 left by ReDim. Earlier gaps take SOF.
            If qi(i) = -1 Then
                If i >= 360 Then
                    j = i
                    For k = 0 To 4
                        j = ModCir(j - 1, 2880)
                        If spd30sec(j) > 0 Then
                            spd30sec(i) = spd30sec(j)
                            Exit For
                        End If
                    Next k
                Else
                    spd30sec(i) = SOF
                End If
            ElseIf occ(i) < 15 Then 'occ is below 15%
                ' qi is -2 here only for occupancy between 10 and 15, and those intervals use the
                ' simpler scaling.
                If qi(i) > 0 Then
                    spd30sec(i) = SOF * (1 - occ(i) * tempocc / (100 * qi(i)))
                Else
                    spd30sec(i) = SOF * (1 - occ(i) / 100)
                End If
            Else
                ' At occupancy 15 this gives 0.85*SOF, and at 20 it gives about 0.85*0.717,
                ' roughly 0.61 of SOF.
                spd30sec(i) = SOF * 0.85 * Math.Exp(-((occ(i) / 100) - 0.15) / 0.15)
            End If
        Next
    End Sub

    ''' <summary>
    ''' VB Mod keeps the sign of the dividend, so the result is shifted up when negative: ModCir(-1,
    ''' 2880) gives 2879.
    ''' </summary>
    Public Function ModCir(ByVal valueToMod As Integer, ByVal modLimit As Integer) As Integer
        Dim retValue As Integer
        retValue = valueToMod Mod modLimit
        If retValue < 0 Then
            Return modLimit + retValue
        Else
            Return retValue
        End If
    End Function

    ''' <summary>
    ''' spd5min(i) is the plain mean of spd30sec(10*i) through spd30sec(10*i+9), so spd30sec needs
    ''' 2880 entries.
    ''' </summary>
    Public Sub Speed5min(ByVal spd30sec() As Single, ByRef spd5min() As Single)
        'convert the 30-sec interval speed estimates into 5min interval speeds
        Dim i, j As Short
        Dim speedTotal As Single
        ReDim spd5min(287)
        For i = 0 To 287
            speedTotal = 0.0F
            For j = 0 To 9
                speedTotal += spd30sec(i * 10 + j)
            Next j
            spd5min(i) = speedTotal / 10.0F
        Next i
    End Sub

    Public Sub convTraffic1min(ByVal vol30() As Integer, ByVal occ30() As Single, ByRef vol1min() As Integer, _
        ByRef occ1min() As Single)
        ' Convert the raw 30 sec data into pseudo-1min traffic information
        Dim i, j, Count As Integer
        Dim tempSum As Integer
        Dim tempOcc As Single

        ReDim vol1min(1439)
        ReDim occ1min(1439)
        For i = 0 To 1439
            tempSum = 0
            Count = 0
            For j = 0 To 1   'Converting two 30 sec data to a 1 min data
                If vol30(i * 2 + j) <> -1 Then
                    tempSum += vol30(i * 2 + j)
                Else
                    Count += 1  'if the data are missing
                End If
            Next j
            ' When one half is -1, the other half is doubled, so 3 and -1 give 6. When both halves
            ' are missing, the value stays 0.
            If Count = 1 Then
                tempSum *= 2 'if one of the data is unavailable
            End If
            vol1min(i) = tempSum

            tempOcc = 0
            Count = 0
            For j = 0 To 1
                If occ30(i * 2 + j) <> -1 Then
                    tempOcc += occ30(i * 2 + j)
                Else
                    Count += 1  'if the data are missing
                End If
            Next j
            ' Occupancy is averaged rather than summed. If one half is missing, the other value is
            ' kept; if both are missing, the result is 0.
            If Count = 1 Then
                occ1min(i) = tempOcc
            Else
                occ1min(i) = tempOcc / 2
            End If
        Next i
    End Sub

    ''' <summary>
    ''' The station distance is split into three equal steps, and the result is the distance to the
    ''' next step boundary, or -1 at or past the station. With staDist 3, currentTDist 1.5 gives 0.5
    ''' and currentTDist 2 gives 1.
    ''' </summary>
    Public Function distRemain(ByVal staDist As Single, ByVal currentTDist As Single) As Single
        'Calculate the remaining distance from the current location to the nearest probe
        Dim stepDist As Single
        Dim countNum As Integer
        Dim remainDist As Single
        Dim tempSingle As Single
        stepDist = staDist / 3 'step distance between two probes
        tempSingle = staDist - currentTDist
        If tempSingle < 0.001 Then 'already passed the station: pedantic call
            Return -1
        End If

        countNum = Math.Floor(currentTDist / stepDist) 'calc how many probes are totally passed
        remainDist = currentTDist - stepDist * countNum 'calc the remaining distance from the nearest probes
        tempSingle = stepDist - remainDist
        ' A remainder within 0.001 of a full step counts as sitting on a boundary, so a whole step
        ' is returned while fewer than three steps have been passed.
        If tempSingle > 0.001 Then
            Return tempSingle
        Else
            If countNum < 3 Then
                Return stepDist
            Else
                Return -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Gives the time left to the next multiple of 60, e.g. 125 gives 55. Values within 0.2 of a
    ''' boundary, including exact multiples such as 120, give a full 60.
    ''' </summary>
    Public Function timeRemain(ByVal currentTTime As Single) As Single
        Dim countNum As Integer
        Dim remainTime As Single
        countNum = Math.Floor(currentTTime / 60)
        remainTime = currentTTime - countNum * 60
        If 60 - remainTime < 0.2 Then
            remainTime = 60
        Else
            remainTime = 60 - remainTime
        End If
        Return remainTime
    End Function

    ''' <summary>
    ''' A station is imputed when more than 95 percent of its tiMax entries are negative (over 1368
    ''' of 1440), and then only its entries equal to -1 are copied from the nearest good station.
    ''' Returns the number of such stations, or 0 with the matrix untouched when no good station
    ''' exists.
    ''' </summary>
    Public Function imputeSpeedMatrix() As Integer
        Dim mSta, i, j, tempCount As Integer
        Dim sta2BImputedArray As New ArrayList
        Dim gData As New ArrayList
        For i = 0 To gStaCount - 1
            tempCount = 0
            For j = 0 To tiMax - 1
                If gSpdMat1min(i, j) < 0 Then tempCount += 1
            Next
            If tempCount > tiMax * 0.95 Then
                sta2BImputedArray.Add(i)
            Else
                gData.Add(i)
            End If
        Next

        If sta2BImputedArray.Count <> 0 Then
            For i = 0 To sta2BImputedArray.Count - 1
                mSta = nearestIndex(sta2BImputedArray(i), gData)
                If mSta = -1 Then
                    MessageBox.Show("No good data to impute exists!!!. Could not impute the speed Matrix. Exiting...")
                    Exit Function
                End If
                For j = 0 To tiMax - 1
                    If gSpdMat1min(sta2BImputedArray(i), j) = -1 Then
                        gSpdMat1min(sta2BImputedArray(i), j) = gSpdMat1min(mSta, j)
                    End If
                Next
            Next
        End If
        Return sta2BImputedArray.Count
    End Function

    Function nearestIndex(ByVal index As Integer, ByVal baseData As ArrayList) As Integer
        Dim tempDist() As Integer
        Dim tempCount, tempIndex, j, minDist As Integer
        tempCount = baseData.Count
        If tempCount = 0 Then Return -1
        ReDim tempDist(tempCount - 1)
        ' Nearness is the absolute difference of station indexes, and on ties the earlier entry
        ' wins. Because minDist starts at 1000, the first entry of baseData is returned when every
        ' difference is 1000 or more.
        minDist = 1000
        For j = 0 To tempCount - 1
            tempDist(j) = Math.Abs(index - baseData(j))
            If tempDist(j) < minDist Then
                minDist = tempDist(j)
                tempIndex = j
            End If
        Next
        Return baseData(tempIndex)
    End Function
End Module

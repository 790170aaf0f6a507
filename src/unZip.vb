' Reads one day of detector files out of a zip archive through a single shared CDUnZipNET
' instance. Set zipFilename first, then call buildDetTable, which maps entry names to positions
' and caches that list in a .hash file. getDetData then fetches a detector's volume and occupancy
' through getVol and getOcc, which decode the byte blocks extracted by getVolRaw and getOccRaw.
' getUnzippedfile decompresses a named entry to text, which arrives in chunks through the callback
' registered in the constructor and is gathered in StrUnzipped. saveZipInfo writes a listing of
' the archive's entries.
Imports System.IO
Imports System.Text

Public Class unZip
    Private mzipFilename As String  ' the filespec to the source zip archive
    Private Fcount As Integer  ' count of files in the .zip archive
    Private StrUnzipped As String
    ''' <summary>
    ''' Maps an entry name such as "12.v30" to its position plus one. A missing name looks up as
    ''' Nothing, which becomes 0 as an Integer, so the offset keeps the first entry distinguishable
    ''' from a missing one.
    ''' </summary>
    Private DetList As Hashtable
    ''' <summary>
    ''' One instance is shared by every method, and its properties persist between calls, so each
    ''' method sets the ones it needs before assigning ActionDZ.
    ''' </summary>
    Private duz1 As New CDUnZipNET

    ReadOnly Property FileCount() As Integer
        Get
            Return Fcount
        End Get
    End Property

    Property zipFilename() As String
        Set(ByVal Value As String)
            mzipFilename = Value
        End Set
        Get
            Return mzipFilename
        End Get
    End Property

    ''' <summary>
    ''' The callback is registered once here, so every getUnzippedfile call receives its
    ''' decompressed chunks through duzE_UnZipMemToMemCallback.
    ''' </summary>
    Sub New()
        AddHandler Me.duz1.UnZipMemToMemCallback, AddressOf Me.duzE_UnZipMemToMemCallback
    End Sub

    ''' <summary>
    ''' Call this after zipFilename is set and before any detector lookup, since those read DetList.
    ''' The cache file sits in the application folder and is named after the archive without its
    ''' extension; when it exists, the archive is not opened.
    ''' </summary>
    Public Sub buildDetTable()
        Dim i As Integer
        Dim savefile As String
        Dim tempFID As Integer
        Dim countArray() As String
        savefile = Application.StartupPath & "\" & Path.GetFileNameWithoutExtension(mzipFilename) & ".hash"
        ' The cache holds the entry count followed by the name array, and they are read back in
        ' that same order.
        If File.Exists(savefile) Then
            tempFID = FreeFile()
            FileOpen(tempFID, savefile, OpenMode.Binary, OpenAccess.Read)
            FileGet(tempFID, Fcount)
            FileGetObject(tempFID, countArray)
            FileClose(tempFID)
            DetList = New Hashtable(Fcount)
            For i = 0 To Fcount - 1
                DetList.Add(countArray(i), i + 1)
            Next i
        Else
            duz1.ZIPFile = mzipFilename
            duz1.ActionDZ = CDUnZipNET.DUZACTION.dzaReturnCount
            Fcount = duz1.ReturnCount
            ReDim countArray(Fcount - 1)
            ' Hashtable.Add throws if two entries share a name.
            DetList = New Hashtable(Fcount + 100)  'increase the default hash table by 100 to prevent collision

            With duz1
                ' The index is set to 0 only once. The loop reads zi_FileName after each
                ' ReadCDirEntry without changing the index.
                .UnZIPIndex = 0
                For i = 0 To Fcount - 1
                    .ActionDZ = CDUnZipNET.DUZACTION.dzaReadCDirEntry
                    DetList.Add(.zi_FileName, i + 1)
                    countArray(i) = .zi_FileName
                Next i
            End With
            tempFID = FreeFile()
            FileOpen(tempFID, savefile, OpenMode.Binary, OpenAccess.Write)
            FilePut(tempFID, Fcount)
            FilePutObject(tempFID, countArray)
            FileClose(tempFID)
        End If
    End Sub

    ''' <summary>
    ''' Returns the last path segment up to its first dot, so a path ending in \abc.zip gives abc.
    ''' </summary>
    Public Function getYearDate() As String
        Dim temp() As String
        temp = Split(mzipFilename, "\")
        getYearDate = Split(temp(temp.GetUpperBound(0)), ".")(0)
    End Function
    'public function for TravelTime program
    Public Sub getDetData(ByVal detNumber As Integer, ByRef retVol() As Integer, ByRef retOcc() As Single)
        Dim occFilename As String
        Dim volFileName As String
        ' Volume comes from "<n>.v30" and occupancy from "<n>.c30", with "<n>.o30" tried when the
        ' .c30 lookup gives Nothing. Either output is Nothing when no usable entry exists.
        volFileName = detNumber & ".v30"
        retVol = getVol(volFileName)
        occFilename = detNumber & ".c30"
        retOcc = getOcc(occFilename)
        If retOcc Is Nothing Then
            occFilename = detNumber & ".o30"
            retOcc = getOcc(occFilename)
        End If
    End Sub

    Function getOcc(ByVal filename As String) As Single()
        Dim retOcc(2879) As Single
        Dim tempBytes() As Byte
        Dim i As Integer
        Dim Mult As Single
        Dim temp() As String
        temp = Split(filename, ".")
        ' The extension picks the divisor: 18 for .c30 entries and 10 for any other.
        Select Case temp(1)
            Case "c30"
                Mult = 18.0F
            Case Else
                Mult = 10.0F
        End Select

        tempBytes = getOccRaw(filename)
        If tempBytes Is Nothing Then Return Nothing

        ' Each value is two bytes with the high byte first: bytes 1 and 44 give 300, which is 30.0
        ' with divisor 10 or about 16.7 with 18. Results above 100 are clamped to 100.
        For i = 0 To UBound(tempBytes) Step 2
            retOcc(i / 2) = (tempBytes(i) * 256 + tempBytes(i + 1)) / Mult
            If retOcc(i / 2) > 100.0F Then
                retOcc(i / 2) = 100.0F
            ElseIf retOcc(i / 2) < 0 Then
                retOcc(i / 2) = -1
            End If
        Next i
        Return retOcc
    End Function

    Function getOccRaw(ByVal occFilename As String) As Byte()
        'Retrieves the raw data in Bytes (0 - 255) for a given detector
        Dim detNum As Integer
        Dim tempBytes() As Byte
        ' A missing name gives 0 here, which the next test catches. Otherwise the stored position
        ' is reduced by one to the zero-based form UnZIPIndex takes.
        detNum = DetList.Item(occFilename)
        If detNum = Nothing Then Return Nothing
        detNum -= 1
        With duz1
            .ZIPFile = Me.mzipFilename
            .Filespec = ""
            ' 5760 bytes means two bytes for each of the 2880 values decoded by getOcc.
            .MemoryBlockSize = 5760
            .OverwriteFlag = True
            .UnZIPIndex = detNum
            .StartingOffset = 0
            .UseEncodedBinary = True
            ' All settings are assigned before ActionDZ, and ErrorCode and MemoryBlock are read
            ' only after it. A nonzero code shows a message box and returns Nothing.
            .ActionDZ = CDUnZipNET.DUZACTION.dzaMemoryExtract
            If .ErrorCode <> 0 Then 'Some kind of Zip error occurred.
                MessageBox.Show("Error Code = " & .ErrorCode.ToString, "Zip Error", MessageBoxButtons.OK)
                Return Nothing
            Else 'No error occurred
                tempBytes = .MemoryBlock
            End If
        End With
        Return tempBytes
    End Function


    Function getVol(ByVal volFname As String) As Integer()
        Dim retVol(2879) As Integer
        Dim i As Integer
        Dim TempBytes() As Byte
        TempBytes = getVolRaw(volFname)
        If TempBytes Is Nothing Then Return Nothing 'no data for this detector
        'clean up the detector data
        For i = 0 To UBound(TempBytes)
            ' Any byte above 45 becomes -1, the marker convTraffic1min treats as missing, while
            ' values 0 to 45 are kept as counts.
            If TempBytes(i) > 45 Then
                retVol(i) = -1  'data invalid or gap
            Else
                retVol(i) = TempBytes(i)
            End If
        Next i
        getVol = retVol
    End Function

    Function getVolRaw(ByVal volFilename As String) As Byte()
        'Retrieves the raw data in Bytes (0 - 255) for a given detector
        Dim detNum As Integer
        Dim tempBytes() As Byte
        detNum = DetList.Item(volFilename)
        If detNum = Nothing Then Return Nothing 'no data for this detector

        detNum -= 1
        With duz1
            .ZIPFile = Me.mzipFilename
            .Filespec = ""
            ' Volume uses one byte per interval, so 2880 bytes give the day's 2880 values.
            .MemoryBlockSize = 2880
            .OverwriteFlag = True
            .UnZIPIndex = detNum
            .StartingOffset = 0
            .UseEncodedBinary = True
            .ActionDZ = CDUnZipNET.DUZACTION.dzaMemoryExtract
            If .ErrorCode <> 0 Then 'Some kind of Zip error occurred.
                MessageBox.Show("Error Code = " & .ErrorCode.ToString, "Zip Error", MessageBoxButtons.OK)
                Return Nothing
            Else 'No error occurred
                tempBytes = .MemoryBlock
            End If
        End With
        Return tempBytes
    End Function

    ''' <summary>
    ''' StrUnzipped is cleared first because the callback appends every chunk to it. The entry is
    ''' chosen by Filespec, and the collected text is trimmed of leading and trailing spaces.
    ''' </summary>
    Public Function getUnzippedfile(ByVal filename As String) As String
        Dim retVal As Integer
        StrUnzipped = ""
        With duz1
            .ZIPFile = mzipFilename
            .Filespec = filename
            .MemoryBlockSize = 16000
            .StartingOffset = 0
            .UseEncodedBinary = True
            .ActionDZ = CDUnZipNET.DUZACTION.dzaMemToMemDecompress

            retVal = .ErrorCode
        End With
        ' A missing entry or a failed decompression gives Nothing, not an empty text.
        If retVal <> 0 Then Return Nothing
        Return Trim(StrUnzipped)
    End Function

    ''' <summary>
    ''' Init and any other action just answer continue. For WriteData, the buffer is decoded as
    ''' ASCII, one character per byte, and only the first pdwSize characters, the count reported for
    ''' this chunk, are appended.
    ''' </summary>
    Public Sub duzE_UnZipMemToMemCallback(ByVal lAction As CDUnZipNET.MEMTOMEMACTION, ByRef lpMemBuf() As Byte, ByRef pdwSize As UInt32, ByVal dwTotalReadL As UInt32, ByVal dwTotalReadH As UInt32, ByVal dwTotalWrittenL As UInt32, ByVal dwTotalWrittenH As UInt32, ByRef plRet As CDUnZipNET.MEMTOMEMRESPONSE)
        Dim i As Integer
        Dim StrTmp As String = ""

        Select Case lAction
            Case CDUnZipNET.MEMTOMEMACTION.m2maInit
                plRet = CDUnZipNET.MEMTOMEMRESPONSE.m2mrContinue
            Case CDUnZipNET.MEMTOMEMACTION.m2maWriteData
                StrTmp = System.Text.Encoding.ASCII.GetString(lpMemBuf)
                ' A size above Int32.MaxValue makes CInt throw.
                i = CInt(pdwSize)
                StrUnzipped = StrUnzipped & StrTmp.Substring(0, i)
                plRet = CDUnZipNET.MEMTOMEMRESPONSE.m2mrDataAccepted
            Case Else  'should never reach here
                plRet = CDUnZipNET.MEMTOMEMRESPONSE.m2mrContinue
        End Select
    End Sub

    ''' <summary>
    ''' Writes zipinfo.txt in the application folder, replacing any earlier copy. It holds the
    ''' archive name, the entry count and a header, then one line per entry with index, compressed
    ''' size, extracted size and name, separated by tabs padded with spaces.
    ''' </summary>
    Public Sub saveZipInfo()
        Dim i As Integer
        Dim TotalCount As Integer
        Dim tempS() As String
        Dim zipInfoFile As StreamWriter
        Dim tab As Char = vbTab

        duz1.ZIPFile = mzipFilename
        duz1.ActionDZ = CDUnZipNET.DUZACTION.dzaReturnCount
        TotalCount = duz1.ReturnCount
        zipInfoFile = New StreamWriter(Application.StartupPath & "\zipinfo.txt")
        tempS = Split(mzipFilename, "\")
        zipInfoFile.WriteLine("Zipped RWIS archive name: {0}", tempS(tempS.GetUpperBound(0)))
        zipInfoFile.WriteLine("Number of files in zip file: {0}", CStr(TotalCount))
        zipInfoFile.WriteLine("Zip_index, Compressed_Size, " & _
                                " Extract_Size, " & _
                                " file_name")
        With duz1
            .UnZIPIndex = 0
            For i = 0 To TotalCount - 1
                .ActionDZ = CDUnZipNET.DUZACTION.dzaReadCDirEntry
                zipInfoFile.WriteLine("{0} {1} {2} {3} {4} {5} {6}", .zi_Index, tab, .zi_cSize, tab, _
                        .zi_oSize, tab, .zi_FileName)
            Next i
        End With
        zipInfoFile.Close()
    End Sub
End Class

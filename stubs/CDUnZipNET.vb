' Stand-in for CDUnZipNET, a commercial zip component that no registry here serves. It reads real
' zip archives through the framework's System.IO.Compression and keeps the component's way of
' working: set the properties, then set ActionDZ, which carries the action out; ErrorCode is 0
' when the action worked.
Imports System.IO.Compression

Public Class CDUnZipNET

    Public Enum DUZACTION
        dzaReturnCount
        dzaReadCDirEntry
        dzaMemoryExtract
        dzaMemToMemDecompress
    End Enum

    Public Enum MEMTOMEMACTION
        m2maInit
        m2maWriteData
    End Enum

    Public Enum MEMTOMEMRESPONSE
        m2mrContinue
        m2mrDataAccepted
    End Enum

    ' ErrorCode values: the archive could not be read, or it has no such entry.
    Private Const ErrArchive As Integer = 1
    Private Const ErrNoEntry As Integer = 2

    ''' <summary>
    ''' Hands out the entry named Filespec: m2maInit first, then m2maWriteData for each chunk of at
    ''' most MemoryBlockSize bytes, of which pdwSize are valid.
    ''' </summary>
    Public Event UnZipMemToMemCallback(ByVal lAction As MEMTOMEMACTION, ByRef lpMemBuf() As Byte, ByRef pdwSize As UInt32, ByVal dwTotalReadL As UInt32, ByVal dwTotalReadH As UInt32, ByVal dwTotalWrittenL As UInt32, ByVal dwTotalWrittenH As UInt32, ByRef plRet As MEMTOMEMRESPONSE)

    Public Property ZIPFile As String
    Public Property Filespec As String
    Public Property UnZIPIndex As Integer
    Public Property MemoryBlockSize As Integer
    Public Property StartingOffset As Integer
    Public Property OverwriteFlag As Boolean
    Public Property UseEncodedBinary As Boolean
    Public Property MemoryBlock As Byte()
    Public Property ReturnCount As Integer
    Public Property ErrorCode As Integer
    Public Property zi_FileName As String
    Public Property zi_Index As Integer
    Public Property zi_cSize As Long
    Public Property zi_oSize As Long

    ' The archive stays open between actions while its path, time stamp and size stay the same.
    Private archive As ZipArchive
    Private archivePath As String
    Private archiveStamp As Date
    Private archiveSize As Long

    Public WriteOnly Property ActionDZ As DUZACTION
        Set(value As DUZACTION)
            ErrorCode = 0
            Try
                Dim entries = OpenArchive().Entries
                If value = DUZACTION.dzaReturnCount Then
                    ReturnCount = entries.Count
                    Return
                End If
                Dim entry As ZipArchiveEntry = Nothing
                If value = DUZACTION.dzaMemToMemDecompress Then
                    entry = archive.GetEntry(Filespec)
                ElseIf UnZIPIndex >= 0 AndAlso UnZIPIndex < entries.Count Then
                    entry = entries(UnZIPIndex)
                End If
                If entry Is Nothing Then
                    ErrorCode = ErrNoEntry
                    Return
                End If
                Select Case value
                    Case DUZACTION.dzaReadCDirEntry
                        zi_FileName = entry.FullName
                        zi_Index = UnZIPIndex
                        zi_cSize = entry.CompressedLength
                        zi_oSize = entry.Length
                        UnZIPIndex += 1
                    Case DUZACTION.dzaMemoryExtract
                        MemoryBlock = Extract(entry)
                    Case DUZACTION.dzaMemToMemDecompress
                        Decompress(entry)
                End Select
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is InvalidDataException OrElse TypeOf ex Is UnauthorizedAccessException
                ErrorCode = ErrArchive
            End Try
        End Set
    End Property

    Private Function OpenArchive() As ZipArchive
        Dim info As New FileInfo(ZIPFile)
        If archive Is Nothing OrElse archivePath <> ZIPFile OrElse archiveStamp <> info.LastWriteTimeUtc OrElse archiveSize <> info.Length Then
            If archive IsNot Nothing Then archive.Dispose()
            archive = Nothing
            ' Shared, so that the file can still be replaced while it is open here.
            archive = New ZipArchive(New FileStream(ZIPFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete), ZipArchiveMode.Read)
            archivePath = ZIPFile
            archiveStamp = info.LastWriteTimeUtc
            archiveSize = info.Length
        End If
        Return archive
    End Function

    ' At most MemoryBlockSize bytes of the entry, from StartingOffset on.
    Private Function Extract(entry As ZipArchiveEntry) As Byte()
        Using s = entry.Open(), whole As New MemoryStream()
            s.CopyTo(whole)
            Dim data = whole.ToArray()
            Dim start = Math.Min(StartingOffset, data.Length)
            Dim block(Math.Min(MemoryBlockSize, data.Length - start) - 1) As Byte
            Array.Copy(data, start, block, 0, block.Length)
            Return block
        End Using
    End Function

    Private Sub Decompress(entry As ZipArchiveEntry)
        Dim reply As MEMTOMEMRESPONSE
        Dim size As UInt32 = 0
        Dim written As Long = 0
        Dim read = entry.CompressedLength
        Dim buffer(Math.Max(MemoryBlockSize, 1) - 1) As Byte
        RaiseEvent UnZipMemToMemCallback(MEMTOMEMACTION.m2maInit, buffer, size, 0, 0, 0, 0, reply)
        Using s = entry.Open()
            Do
                Dim n = s.Read(buffer, 0, buffer.Length)
                If n = 0 Then Exit Do
                size = CUInt(n)
                written += n
                RaiseEvent UnZipMemToMemCallback(MEMTOMEMACTION.m2maWriteData, buffer, size, CUInt(read And &HFFFFFFFFL), CUInt(read >> 32), CUInt(written And &HFFFFFFFFL), CUInt(written >> 32), reply)
            Loop
        End Using
    End Sub
End Class

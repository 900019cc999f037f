' Provides three independent helpers: a CRC-32 checksum over a file or stream, a delimiter-based
' string tokenizer and an asynchronous web downloader. cCRC32 builds its lookup table once in the
' constructor, and every checksum call then reads through that table. cStringTokenizer splits its
' text up front and walks the pieces with a cursor. cDownloader starts a WebClient request as soon
' as it is constructed and reports the outcome only through its events.
Imports System.Net
Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Reflection.Assembly


Public Class cCRC32

  '//Crc-table.
  Private crc32Table() As Integer
  '//Buffersize.
  Private Const BUFFER_SIZE As Integer = 1024

  ''' <summary>
  ''' Opens the file read-only and hands the stream to GetCrc32, which closes it. A missing file
  ''' yields makeHex(-1), which is "FFFFFFFF".
  ''' </summary>
  Public Function getCrc32File(ByVal fName As String) As String
    If System.IO.File.Exists(fName) Then
      Return makeHex(GetCrc32(New System.IO.FileStream(fName, IO.FileMode.Open, IO.FileAccess.Read)))
    Else
      Return makeHex(-1)
    End If
  End Function

  ''' <summary>
  ''' Left-pads the Hex output to eight digits, so &amp;H1A becomes "0000001A".
  ''' </summary>
  Private Function makeHex(ByVal value As Integer) As String
    Dim Result As String = Hex(value)
    While Len(Result) < 8
      Result = "0" & Result
    End While
    Return Result
  End Function

  ''' <summary>
  ''' Starts the register at all ones and processes one byte per table lookup, then inverts the
  ''' result. The stream is consumed to its end and closed here.
  ''' </summary>
  Public Function GetCrc32(ByRef stream As System.IO.Stream) As Integer

    Dim crc32Result As Integer = &HFFFFFFFF
    Dim buffer(BUFFER_SIZE) As Byte
    Dim readSize As Integer = BUFFER_SIZE

    Dim count As Integer = stream.Read(buffer, 0, readSize)
    Dim i As Integer
    Dim iLookup As Integer
    While (count > 0)
      For i = 0 To count - 1
        iLookup = (crc32Result And &HFF) Xor buffer(i)
        ' Performs a logical right shift by 8. The final And &HFFFFFF clears any sign bits that
        ' the signed division carries in when the high bit is set.
        crc32Result = ((crc32Result And &HFFFFFF00) \ &H100) And &HFFFFFF
        crc32Result = crc32Result Xor crc32Table(iLookup)
      Next
      count = stream.Read(buffer, 0, readSize)

    End While
    stream.Close()
    Return Not (crc32Result)

  End Function

  Public Sub New()
    ' Uses the bit-reversed CRC-32 polynomial, so the table matches the right-shifting loop in
    ' GetCrc32.
    Dim dwPolynomial As Integer = &HEDB88320
    Dim i, j As Integer

    ReDim crc32Table(256)

    For i = 0 To 255
      Dim dwCrc As Integer = i
      For j = 8 To 1 Step -1
        If (dwCrc And 1) Then
          ' Shifts right by one without sign extension by clearing bit 31.
          dwCrc = ((dwCrc And &HFFFFFFFE) \ 2) And &H7FFFFFFF
          dwCrc = dwCrc Xor dwPolynomial
        Else
          dwCrc = ((dwCrc And &HFFFFFFFE) \ 2) And &H7FFFFFFF
        End If
      Next
      crc32Table(i) = dwCrc
    Next

  End Sub

End Class

Public Class cStringTokenizer

  Private st() As String
  Private index As Integer
  Sub New(ByVal text As String, ByVal delimiter As String)

    st = Split(text, delimiter, , CompareMethod.Binary)
    index = 0

  End Sub

  ''' <summary>
  ''' Reports true while the cursor is at or before the last element that Split produced.
  ''' </summary>
  Public Function hasNext() As Boolean
    Return index <= UBound(st)
  End Function

  ''' <summary>
  ''' Advances the cursor even when there are no more pieces, so calls past the end keep returning
  ''' "".
  ''' </summary>
  Public Function getNext() As String

    Dim ret As String
    ret = peek()
    index += 1
    Return ret

  End Function


  Public Function peek() As String
    If hasNext() Then
      Return st(index)
    End If
    Return ""
  End Function
End Class

Public Class cDownloader
  Private WithEvents downloader As WebClient
  Enum DownloadMethod
    m_String = 0
    m_Stream = 1
  End Enum
  Public Event DownloadDone(ByVal result As String)
  Public Event DownloadStream(ByRef stream As System.IO.Stream)
  Public Event DownloadError(ByRef errorObject As Exception)

  ''' <summary>
  ''' The request starts here, so the caller can receive only completions that are raised after it
  ''' attaches its handlers.
  ''' </summary>
  Public Sub New(ByVal URL As String, Optional ByVal Method As DownloadMethod = DownloadMethod.m_String)

    ' Initialize
    downloader = New WebClient


    ' Start Downloading
    Select Case Method
      Case DownloadMethod.m_String
        downloader.DownloadStringAsync(New Uri(URL))
      Case DownloadMethod.m_Stream
        downloader.OpenReadAsync(New Uri(URL))
    End Select


  End Sub
  Sub DownloadCompletedString(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs) Handles downloader.DownloadStringCompleted
    If Not e.Error Is Nothing Then
      RaiseEvent DownloadError(e.Error)
    Else
      RaiseEvent DownloadDone(e.Result)
    End If
  End Sub
  Sub DownloadCompletedStream(ByVal sender As Object, ByVal e As System.Net.OpenReadCompletedEventArgs) Handles downloader.OpenReadCompleted
    If Not e.Error Is Nothing Then
      RaiseEvent DownloadError(e.Error)
    Else
      RaiseEvent DownloadStream(e.Result)
    End If
  End Sub

End Class

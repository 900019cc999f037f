Public NotInheritable Class Crc32Calculator

    '+
    '                                                      '
    '   Purpose:          Compute CRCs                     '
    '   Environment:      VB.Net (ANSI)                    '
    '                                                      '
    '   A lookup table is used. Original table from        '
    '   "A painless guide to CRC error detection           '
    '   algorithms". The standard result is the one's      '
    '   complement of the actual CRC.                      '
    '                                                      '
    '-

    Private _table(256) As Integer ' Contains the CRC lookup

    Sub New()
        'Call CRCInit.

        Dim n As Integer
        Dim Poly As Integer
        Dim c As Integer
        Dim j As Integer

        ' Polynomial from standard. Low order bit to high
        Poly = &HEDB88320
        For n = 0 To 255 ' Table will have 256 entries.
            c = n ' Start c with remainder = current table entry.

            For j = 8 To 1 Step -1 ' Work through 8 bits of input character.
                If c And 1 Then
                    ' If remainder's low-order bit is set
                    c = ((c And &HFFFFFFFE) \ 2) And &H7FFFFFFF ' shift remainder right one bit
                    c = c Xor Poly ' and exclusive OR remainder with polynomial
                Else
                    c = ((c And &HFFFFFFFE) \ 2) And &H7FFFFFFF ' shift remainder right one bit
                End If
            Next

            _table(n) = c ' Write lookup table entry.

        Next

    End Sub

    Function ComputeFileCrc(ByVal path As String) As String

        ' Purpose: Return CRC of given file.

        If System.IO.File.Exists(path) Then
            ComputeFileCrc = FormatCrc(ComputeCrc(New System.IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)))
        Else
            ComputeFileCrc = FormatCrc(-1)
        End If


    End Function

    Private Function FormatCrc(ByVal crc As Integer) As String

        Dim text As String

        text = Hex(crc)

        Do Until Len(text) >= 8
            text = "0" & text
        Loop

        FormatCrc = text
    End Function

    Public Function ComputeCrc(ByRef stream As IO.Stream) As Integer

        ' Purpose: Return CRC of given stream.

        ' Incremental CRC value, starting value and inverted value.
        Dim crc As Integer = -1

        ' Buffer for processing.
        Dim buffer() As Byte
        Dim bufferSize As Integer
        Dim bytesRead As Integer
        Dim tableIndex As Integer

        buffer = New Byte(1024) {}

        ' Read one buffer's worth to begin with. Then process the bytes
        ' read, all of them, then refresh the read buffer until no further
        ' bytes are read.
        bufferSize = 1024 ' BufferSize
        bytesRead = stream.Read(buffer, 0, bufferSize)

        Do While bytesRead > 0
            For position As Integer = 0 To bytesRead - 1

                tableIndex = (crc And &HFF) Xor buffer(position)
                crc = ((crc And &HFFFFFF00) \ &H100) And &HFFFFFF ' quotient
                crc = crc Xor _table(tableIndex)

            Next

            bytesRead = stream.Read(buffer, 0, bufferSize)

        Loop

        stream.Close()

        ComputeCrc = Not (crc)

    End Function

End Class

Imports Microsoft.VisualBasic

''' <summary>
''' Holds up to 1501 text fields from a binary file in which every character is one byte followed by
''' a zero byte. Each field ends with two more zero bytes.
''' </summary>
Public NotInheritable Class LineStore

    Private myFixes() As String
    Private myFile As Long
    Private myFilename As String
    Private myFilelen As Long
    Private myEOF As Boolean
    ''' <summary>
    ''' Indexes run from 0 to 1500. A file with more fields makes Load hit the array bound and show
    ''' its error message.
    ''' </summary>
    Private myFields(1500) As String
    Private myCount As Integer = 0

    Public Function GetLine(ByVal offset As Long) As String

        If myEOF Then
            Return String.Empty
        Else
            Return myFixes(offset)
        End If

    End Function


    Public Sub Load()
        Dim myFileNumber As System.IO.StreamReader = Nothing
        Dim myByte As Integer
        Dim myLastbyte As Integer, myNextlastbyte As Integer
        Dim myItem As Integer

        Dim myStringBuilder As Text.StringBuilder

        Try
            myFileNumber = New System.IO.StreamReader(AppState.installDir & StringTable.GetString(98195818))

            myByte = 0
            myLastbyte = 0
            myNextlastbyte = 0
            myItem = 0

            ' Set the stringbuilder's buffer
            myStringBuilder = New Text.StringBuilder(40)

            ' Do while we're not at the EOF
            Do While myByte <> -1

                ' Load the next byte from the file
                myByte = myFileNumber.BaseStream.ReadByte()
                If myByte > -1 Then

                    ' Check for EndOfTextFields
                    If myByte = 0 And myLastbyte = 0 And myNextlastbyte = 0 Then
                        ' Three zero bytes in a row close a field: the zero after the last
                        ' character plus the two end-of-field zeros written by Save. An empty
                        ' field has only its two zeros, so the closing zero stands for the zero
                        ' after a character and two more zeros close the next field.
                        myFields(myItem) = myStringBuilder.ToString
                        myStringBuilder.Remove(0, myStringBuilder.Length)
                        myLastbyte = -1

                        ' Increment the item
                        myItem += 1
                    ElseIf myByte > 0 Then
                        ' Only non-zero bytes become characters, so the zero after each character
                        ' is dropped.
                        myStringBuilder.Append(Strings.Chr(myByte))


                    End If

                    ' Reset
                    myNextlastbyte = myLastbyte
                    ' The two previous bytes are kept for the three-zero check above.
                    myLastbyte = myByte
                End If

            Loop

            ' close the file
            myFileNumber.Close()

            ' Store the index of the last item written to
            myCount = myItem - 1

        Catch ex As Exception
            If myFileNumber IsNot Nothing Then myFileNumber.Close()
            MsgBox(StringTable.GetString(98195780), CType(CInt(StringTable.GetString(98196138)), MsgBoxStyle))
        End Try

    End Sub

    ''' <summary>
    ''' index must be 0 to 1500. Fields above the last index found by Load are not written by Save.
    ''' </summary>
    Public Sub SetLine(ByVal index As Integer, ByVal value As String)
        myFields(index) = value
    End Sub

    Public Sub Save()

        ' myCount is the last index, not the count, so nothing is written unless Load found at
        ' least two fields.
        If myCount > 0 Then

            Dim myByte As Byte
            Dim myFileAddress As String
            Dim mySR As System.IO.StreamWriter
            Dim myBW As System.IO.BinaryWriter

            Dim myBuffByte As Byte

            Dim nIndex As Integer
            Dim nIndex2 As Integer

            Try
                myFileAddress = AppState.installDir & StringTable.GetString(98195818)

                ' Delete old file
                AppPaths.ClearFileAttributes(myFileAddress)
                If System.IO.File.Exists( _
                          myFileAddress) Then
                    System.IO.File.Delete( _
                          myFileAddress)
                End If

                mySR = New System.IO.StreamWriter(myFileAddress)
                ' Writing bytes through the base stream keeps StreamWriter's text encoding out of
                ' the file.
                myBW = New System.IO.BinaryWriter(mySR.BaseStream)

                myBuffByte = 0

                For nIndex = 0 To myCount
                    For nIndex2 = 0 To Len(myFields(nIndex)) - 1
                        ' Example: "AB" is written as 41 00 42 00, and then 00 00 closes the
                        ' field.
                        myByte = Asc(myFields(nIndex)(nIndex2))
                        myBW.Write(myByte)
                        myBW.Write(myBuffByte)
                    Next

                    ' End of field
                    myBW.Write(myBuffByte)
                    myBW.Write(myBuffByte)
                Next

                ' Save file
                myBW.Flush()
                ' Closing the BinaryWriter also closes the stream it was built on.
                myBW.Close()
            Catch ex As Exception
                MsgBox(StringTable.GetString(98196150), CType(CInt(StringTable.GetString(98196138)), MsgBoxStyle))
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Returns True only when all three steps ran. If any step throws, it shows a message and
    ''' returns False.
    ''' </summary>
    Public Function ResetToTemplate() As Boolean
        Dim myResult As Boolean

        Try
            AppPaths.ClearFileAttributes(AppState.installDir & StringTable.GetString(98196120))

            FileSystem.FileCopy(AppPaths.appPath & StringTable.GetString(98196210), AppState.installDir & StringTable.GetString(98196120))
            AppState.Config.SetValue(StringTable.GetString(98201236), 0)
            AppState.Config.SaveFile(String.Empty)
            myResult = True
        Catch ex As Exception
            MsgBox(StringTable.GetString(98196185), _
                   MsgBoxStyle.OkOnly, _
                   StringTable.GetString(98195997))


            myResult = False
        End Try

        Return myResult

    End Function


End Class

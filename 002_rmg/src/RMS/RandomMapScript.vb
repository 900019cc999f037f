' Turns a random-map script into a fixed table of 100 commands, each a type byte plus 15 pairs of
' from/to short values. The table comes either from compiling a text script or from reading it
' straight out of a binary file. CompileRMS normalises the text, splits it into lines and
' dispatches each line on its two-letter prefix. ParseLine splits a line into fields held in the
' shared Parm and Noparms fields, which CompileRMS then checks against CommandParNo and converts
' into the next free command slot. Every error message is appended to ScriptError with a leading
' line break, and the collected text is returned through Errors when compiling ends.
#Region "Imports"

Imports Microsoft.VisualBasic.FileIO
Imports System.Math

#End Region

Namespace RMS
Public Class RandomMapScript

#Region "Storage"
    'Storage of the commands
    Public Commands(99) As RandomMapCommand
    ''' <summary>
    ''' Holds the last compile result; LoadRMS passes this field ByRef to CompileRMS, so a text load
    ''' overwrites it.
    ''' </summary>
    Public Errors As String = ""
#End Region

#Region "Compiler Vars"
    ''' <summary>
    ''' Number of comma or dot separators ParseLine found in the last line, counting the comma it
    ''' appends; CompileRMS reads it right after each ParseLine call.
    ''' </summary>
    Private Noparms As Integer
    ''' <summary>
    ''' Fields of the last parsed line, 1-based in the first index; column 0 is the fixed value or
    ''' low bound of an rnd range, column 1 the high bound (or the same value when not random).
    ''' </summary>
    Private Parm(15, 1) As String
    Private ScriptErr As Boolean
    Private ScriptError As String
    ''' <summary>
    ''' Expected separator count per command type 1 to 11, filled by InitVars; entry 0 is never
    ''' read.
    ''' </summary>
    Private CommandParNo(11) As Integer
#End Region

#Region "Constructors"

    'Constructors
    Public Sub New(Optional ByVal Filename As String = Nothing)

        'Intialise commands
        For i As Integer = 0 To 99
            ' Every slot gets an object up front so both loaders can write into fields without
            ' checking for Nothing.
            Commands(i) = New RandomMapCommand
        Next

        'Load it
        If Filename <> Nothing Then
            ' In VB an empty string compares equal to Nothing, so an empty name also skips
            ' loading.
            LoadRMS(Filename)
        End If

    End Sub

#End Region

#Region "Functions"

    Public Function LoadRMS(ByVal Filename As String) As Boolean
        Try
            ' A ".txt" file, in any case, is a text script; any other is read as binary.
            If Filename.ToLower.EndsWith(".txt") Then
                'Compile
                Return CompileRMS(My.Computer.FileSystem.ReadAllText(Filename), Errors)
            End If

            ' Binary layout per command is one type byte, then 15 From shorts, then 15 To shorts:
            ' 61 bytes per record, 6100 bytes for all 100.
            FileOpen(1, Filename, OpenMode.Binary, OpenAccess.Default)

            'Read
            For i As Integer = 0 To 99
                FileGet(1, Commands(i).CommandType)
                For j As Integer = 0 To 14
                    FileGet(1, Commands(i).FromParameters(j))
                Next
                For j As Integer = 0 To 14
                    FileGet(1, Commands(i).ToParameters(j))
                Next
            Next
            ' Any read or open failure lands in the Catch and returns False; slots read before the
            ' failure keep their new values.
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Runs on every exit path, including the early Return for text scripts.
            FileClose(1)
        End Try
    End Function

    Private Sub InitVars()
        ' Each value equals the number of commas or dots the line holds as written, because
        ' ParseLine's appended comma adds one to Noparms and CompileRMS subtracts it; "sm:5" has
        ' no separators and matches entry 0.
        CommandParNo(1) = 7
        CommandParNo(2) = 6
        CommandParNo(3) = 0

        CommandParNo(4) = 5
        CommandParNo(5) = 5
        CommandParNo(6) = 11
        CommandParNo(7) = 7
        CommandParNo(8) = 1
        CommandParNo(9) = 0
        CommandParNo(10) = 0
        CommandParNo(11) = 0
    End Sub

    Public Function CompileRMS(ByVal Script As String, ByRef Errors As String) As Boolean
        Dim CCommand As Integer
        Dim CLine As String
        Dim CComLine As Integer
        Dim VLLines() As String
        Dim CommandFinished As Boolean
        Dim Temp() As Byte
        Dim i As Integer
        Dim j As Integer

        'intialise
        InitVars()
        ' Error state lives in fields, so it is reset here before each compile.
        ScriptErr = False
        ScriptError = Nothing
        Errors = "Compiling..."

        Try
            'Clean the script
            Script = Script.Replace(vbCr, Nothing)
            Script = Script.ToLower
            Script = Script.Replace(" ", "")

            'Compile
            'First - clean up the script of unneeded lines.
            'Second - Split the lines
            'Third - Remove the lines.(v/a)
            'Fourth - Go through the lines and if it starts with 'rs' or
            '                      'is' or 'sm' or 'tr' or 'wi' then add the line.
            'Go through the lines and split it by any commas
            'Easy!

            ' 1=Is 2=Rs 3=Sm 4=Wi 5=Tr 6=He 7=Ob 8=La 9=Sp 10=Hu 11=Go

            VLLines = Split(Script, vbLf)

            ' CComLine starts at 0 and advances only for recognised commands, so skipped and
            ' comment lines leave no gap in Commands.
            For i = 0 To VLLines.Length - 1
                'Check the line for a command
                CommandFinished = False
                CCommand = 0
                CLine = VLLines(i)
                If CLine.Length > 0 Then
                    ' The listed prefixes that do nothing are accepted but ignored; empty lines
                    ' never reach this test.
                    Select Case Left(CLine, 2)
                        Case "//"
                        Case "ve"
                        Case "au"
                        Case "de"
                        Case "pl"
                        Case "st"

                        Case "is"
                            ParseLine(CLine, i)
                            CCommand = 1
                            CommandFinished = True
                        Case "rs"
                            ParseLine(CLine, i)
                            CCommand = 2
                            CommandFinished = True
                        Case "sm"
                            ParseLine(CLine, i)
                            CCommand = 3
                            CommandFinished = True
                        Case "wi"
                            ParseLine(CLine, i)
                            CCommand = 4
                            CommandFinished = True
                        Case "tr"
                            ParseLine(CLine, i)
                            CCommand = 5
                            CommandFinished = True
                        Case "he"
                            ParseLine(CLine, i)
                            CCommand = 6
                            CommandFinished = True
                        Case "ob"
                            ParseLine(CLine, i)
                            CCommand = 7
                            CommandFinished = True
                        Case "la"
                            ParseLine(CLine, i)
                            CCommand = 8
                            CommandFinished = True
                        Case "sp"
                            ParseLine(CLine, i)
                            CCommand = 9
                            CommandFinished = True
                        Case "hu"
                            ParseLine(CLine, i)
                            CCommand = 10
                            CommandFinished = True
                        Case "go"
                            ParseLine(CLine, i)
                            CCommand = 11
                            CommandFinished = True
                        Case Else
                            ScriptErr = True
                            ScriptError = ScriptError & vbCrLf & "Line: " & i + 1 & " Unknown command"
                    End Select
                End If


                If CommandFinished Then
                    'Check to see if the correct no Parameters
                    If Noparms - 1 <> CommandParNo(CCommand) Then
                        ScriptError = ScriptError & vbCrLf & "Line: " & i + 1 & " Wrong number of parameters! "
                        ScriptErr = True
                    End If

                    ' Checked before writing, so the 101st command stops the loop instead of
                    ' indexing past the array.
                    If CComLine > 99 Then
                        ScriptErr = True
                        ScriptError = ScriptError & vbCrLf & "Line: " & i + 1 & " Too many commands! Maximum is 100"
                        Exit For
                    End If

                    Commands(CComLine).CommandType = CByte(CCommand)
                    ' The first field is read as one Integer and its four bytes split into two
                    ' shorts in BitConverter's byte order; on a little-endian machine 70000 (hex
                    ' 11170) gives 4464 in FromParameters(0) and 1 in FromParameters(1).
                    If CCommand = 9 Or CCommand = 10 Then
                        ' if it's sp or hu don't parse with decimal points.
                        Temp = BitConverter.GetBytes(CInt(Parm(1, 0)))
                        Commands(CComLine).FromParameters(0) = BitConverter.ToInt16(Temp, 0)
                        Commands(CComLine).FromParameters(1) = BitConverter.ToInt16(Temp, 2)
                    Else
                        For j = 1 To UBound(Parm)
                            ' Fields the line did not supply stay empty from ParseLine's reset and
                            ' are stored as 0.
                            If Parm(j, 0) = "" Then Parm(j, 0) = CStr(0)
                            If Parm(j, 1) = "" Then Parm(j, 1) = CStr(0)
                            ' CShort throws on text or values beyond the Short range; the Catch
                            ' then ends the whole loop, so later lines are not checked.
                            Commands(CComLine).FromParameters(j - 1) = CShort(Parm(j, 0))
                            Commands(CComLine).ToParameters(j - 1) = CShort(Parm(j, 1))
                        Next j
                    End If

                    CComLine += 1
                End If
            Next i
        Catch ex As Exception
            ' Only a failure with no earlier message gets the generic text, so a known error is
            ' not reported twice.
            If ScriptErr = False Then
                ScriptErr = True
                ScriptError = ScriptError & vbCrLf & "Line: " & i + 1 & " Unknown error"
            End If
        Finally
            If ScriptErr Then
                'Failed to compile
                Errors = ScriptError.Remove(0, 2)
                ' Slots written before the failure keep their new values, and slots beyond
                ' CComLine keep whatever they held before.
                CompileRMS = False
            Else
                'Success!
                Errors = "Compiled Successfully!"
                CompileRMS = True
            End If
        End Try


    End Function

    Private Sub ParseLine(ByVal CLine As String, ByVal Line As Integer)

        Dim CharPos As Integer
        Dim RndPos As Integer
        Dim LoopChar As Integer
        Dim LastPointer As Integer
        Dim IsError As Boolean
        Dim KChar As Integer


        ' The appended comma ends the last field, so the loop below sees a separator after every
        ' value.
        CLine += ","

        ' Redim parm
        For CharPos = 1 To UBound(Parm)
            ' Clearing all 15 fields stops values from a longer previous line leaking into this
            ' one.
            Parm(CharPos, 0) = ""
            Parm(CharPos, 1) = ""
        Next

        LastPointer = 1
        Noparms = 0

        'Line must contain : same as a comma in vb language
        If InStr(CLine, ":") = 0 Then
            ScriptError = ScriptError & vbCrLf & "Line: " & Line + 1 & " Colon cannot be found!"
            ScriptErr = True
            Exit Sub
        End If
        ' And binds tighter than Or, so the dot test applies only when a dot exists; InStr returns
        ' 0 for no match, which would otherwise always be less than the colon's position.
        If (InStr(CLine, ",") > 0 Or InStr(CLine, ".") > 0) And
            ((InStr(CLine, ",") < InStr(CLine, ":")) Or (InStr(CLine, ".") < InStr(CLine, ":")) And
            InStr(CLine, ".") > 0) Then
            ScriptError = ScriptError & vbCrLf & "Line: " & Line + 1 & " comma or dot before colon."
            ScriptErr = True
            Exit Sub
        End If

        'Go through the line getting all of the Parm
        For CharPos = 1 To Len(CLine)

            IsError = False
            ' A dot splits fields exactly like a comma, so "1.5" becomes the two fields "1" and
            ' "5".
            If Mid(CLine, CharPos, 1) = "," Or Mid(CLine, CharPos, 1) = "." Then

                ' First get the first value if there is one.
                Noparms += 1

                ' Parm has room for 15 fields, matching the 15 parameter slots of a command.
                If Noparms > UBound(Parm) Then
                    ScriptError = ScriptError & vbCrLf & "Line: " & Line + 1 & " Too many parameters! "
                    ScriptErr = True
                    Exit Sub
                End If

                'Get a variable Parm
                Parm(Noparms, 0) = Mid(CLine, LastPointer, CharPos - LastPointer)

                'Get rid of any :
                If InStr(Parm(Noparms, 0), ":") > 0 Then Parm(Noparms, 0) = Parm(Noparms, 0).Remove(0, InStr(Parm(Noparms, 0), ":"))

                'Check if it is random
                If Parm(Noparms, 0).StartsWith("rnd") Then
                    'Check if correct format eg rnd()
                    If Not Parm(Noparms, 0).StartsWith("rnd(") Or Parm(Noparms, 0).StartsWith("rnd(-") Then
                        ScriptError = ScriptError & vbCrLf & "Line: " & Line + 1 & " Error in Rnd. Format is RND(1-100)! "
                        ScriptErr = True
                        IsError = True
                    Else

                        'Get rid of the )
                        Parm(Noparms, 0) = Replace(Parm(Noparms, 0), ")", "")
                        Parm(Noparms, 0) = Replace(Parm(Noparms, 0), ")", "")


                        'Get the Rnd numbers
                        RndPos = InStr(1, Parm(Noparms, 0), "-")
                        If RndPos <= 1 Then
                            ScriptError = ScriptError & vbCrLf & "Line: " & Line + 1 & " Error in Rnd. Format is RND(1-100)! "
                            ScriptErr = True
                            IsError = True
                        Else
                            'Same format.
                            Parm(Noparms, 1) = Mid(Parm(Noparms, 0), RndPos + 1)
                            Parm(Noparms, 0) = Mid(Parm(Noparms, 0), 5, RndPos - 5)

                            ' CInt throws on a non-numeric bound, and that exception ends up in
                            ' CompileRMS's Catch.
                            If CInt(Parm(Noparms, 1)) <= CInt(Parm(Noparms, 0)) And IsError = False Then
                                ScriptError = ScriptError & vbCrLf & "Line: " & Line + 1 & " Error in Rnd. Second value must be larger than the first value! "
                                ScriptErr = True
                                IsError = True
                            End If
                        End If
                    End If
                Else
                    ' A plain value fills both columns, so its From and To parameters come out
                    ' equal.
                    Parm(Noparms, 1) = Parm(Noparms, 0)
                End If

                ' The words off and on become 0 and 1 wherever they appear in a field, and # marks
                ' are dropped before the digit check.
                Parm(Noparms, 0) = Replace(Parm(Noparms, 0), "off", "0")
                Parm(Noparms, 1) = Replace(Parm(Noparms, 1), "off", "0")
                Parm(Noparms, 0) = Replace(Parm(Noparms, 0), "on", "1")
                Parm(Noparms, 1) = Replace(Parm(Noparms, 1), "on", "1")
                Parm(Noparms, 0) = Replace(Parm(Noparms, 0), "#", "") 'Remove any # characters
                Parm(Noparms, 1) = Replace(Parm(Noparms, 1), "#", "")

                For KChar = 0 To 1
                    For LoopChar = 1 To Len(Parm(Noparms, KChar))
                        'Check for non numerics
                        If Not IsNumeric(Mid(Parm(Noparms, KChar), LoopChar, 1)) AndAlso Mid(Parm(Noparms, KChar),
                            LoopChar, 1) <> "-" AndAlso IsError = False Then
                            ScriptError = ScriptError & vbCrLf & "Line: " & Line + 1 & " Non-numeric characters on line"
                            ScriptErr = True
                            IsError = True
                        End If
                    Next LoopChar
                Next KChar

                Parm(Noparms, 0) = Replace(Parm(Noparms, 0), ":", "") 'Remove any : characters
                Parm(Noparms, 1) = Replace(Parm(Noparms, 1), ":", "")

                'set last pointer
                LastPointer = CharPos + 1

            End If
        Next CharPos


    End Sub

#End Region

End Class

Public Class RandomMapCommand
    Public CommandType As Byte
    Public FromParameters(14) As Short
    Public ToParameters(14) As Short
End Class
End Namespace

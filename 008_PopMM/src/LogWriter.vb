''' <summary>
''' Writes the program's log file.
''' </summary>
Public NotInheritable Class LogWriter
    Private _filePath As String
    Private _writer As System.IO.StreamWriter
    Private _autoIndent As Boolean
    Private _indentText As String
    Private _enabled As Boolean

    Public Sub New(ByVal filePath As String)
        _filePath = filePath
        ' FileMode.Create empties any existing file, so each LogWriter starts a fresh log.
        Dim stream As New System.IO.FileStream(filePath, System.IO.FileMode.Create)
        _writer = New System.IO.StreamWriter(stream)
        ' Every line reaches the file as soon as it is written, without a Flush or Close.
        _writer.AutoFlush = True
    End Sub

    Public Function IsEnabled() As Boolean
        Return _enabled
    End Function

    Public Sub SetEnabled(ByVal value As Boolean)
        _enabled = value
    End Sub

    Public Function GetAutoIndent() As Boolean
        Return _autoIndent
    End Function

    Public Sub SetAutoIndent(ByVal value As Boolean)
        _autoIndent = value
    End Sub

    Public Sub Indent(ByVal onlyWhenEnabled As Boolean)
        ' Uses the same flag rule as WriteLogEvent.
        If Not onlyWhenEnabled Or onlyWhenEnabled And IsEnabled() Then
            _indentText &= StringTable.GetString(98196882)
        End If
    End Sub

    Public Sub Unindent(ByVal onlyWhenEnabled As Boolean)
        If Not onlyWhenEnabled Or onlyWhenEnabled And IsEnabled() Then
            ' Drops the first two characters; a shorter or empty indent becomes empty.
            _indentText = Mid(_indentText, 3)
        End If
    End Sub

    Public Sub WriteBlankLine()
        WriteLogEvent(StringTable.GetString(98196893), String.Empty, False)
    End Sub
    ''' <summary>
    ''' Writes event information to file
    ''' </summary>
    Public Sub WriteLogEvent(ByVal strEventDescription As String, ByVal strEventType As String, ByVal blnForceUpdate As Boolean)
        ' With blnForceUpdate False the line is always written; with True it is written only while
        ' SetEnabled(True) is in force.
        If Not blnForceUpdate Or (blnForceUpdate And IsEnabled()) Then
            'use strEventType variable for categorizing type of error  
            Dim strEventPrefix As String
            strEventPrefix = String.Empty
            If _autoIndent Then
                ' The prefix is the time in long format, lowercased, with am/pm and all spaces
                ' removed, then one space added, e.g. "3:07:12 PM" becomes "3:07:12 ".
                strEventPrefix = Replace(Replace(Replace(LCase(FormatDateTime(Date.Now, DateFormat.LongTime)), " am", ""), " pm", ""), " ", "") & " "
            End If

            ' Padding to 15 and then taking the right 15 characters right-aligns the type, e.g.
            ' "Registry" gets seven leading spaces, and cuts a longer type to its last 15
            ' characters.
            strEventType = Space(15) & strEventType
            strEventType = Right(strEventType, 15)

            strEventDescription = strEventPrefix & strEventType & " - " & _indentText & strEventDescription

            'Writes to the log file
            _writer.WriteLine(strEventDescription)

            System.Diagnostics.Debug.WriteLine(strEventDescription)
        End If
    End Sub

End Class

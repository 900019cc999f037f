Partial Public NotInheritable Class LogWriter

    ''' <summary>
    ''' Writes event information to file
    ''' </summary>
    Public Sub WriteLogEvent(ByVal strEventDescription As String, ByVal strEventType As String, ByVal blnForceUpdate As Boolean)
        ' Unforced events are always written; forced ones only when logging is enabled.
        If Not blnForceUpdate Or (blnForceUpdate And IsEnabled()) Then
            'use strEventType variable for categorizing type of error  
            Dim strEventPrefix As String
            strEventPrefix = String.Empty
            If _autoIndent Then
                ' Lowercases, then drops am/pm and spaces: "3:05:09 PM" becomes "3:05:09 ".
                strEventPrefix = Replace(Replace(Replace(LCase(FormatDateTime(Date.Now, DateFormat.LongTime)), " am", ""), " pm", ""), " ", "") & " "
            End If

            ' Right-aligns the type in 15 characters; a longer type keeps only its last 15.
            strEventType = Space(15) & strEventType
            strEventType = Right(strEventType, 15)

            strEventDescription = strEventPrefix & strEventType & " - " & _indentText & strEventDescription

            'Writes to the log file
            _writer.WriteLine(strEventDescription)

            System.Diagnostics.Debug.WriteLine(strEventDescription)
        End If
    End Sub

End Class

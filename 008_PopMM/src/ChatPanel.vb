''' <summary>
''' One chat room: its users and its text. The text is kept in a RichTextBox of its own, and what
''' is written while the room is the current tab also shows in the main form's chat box.
''' </summary>
Public Class ChatPanel

    Private _name As String
    Private _adapter As ListViewAdapter
    Private _users As New List(Of Integer)
    Private _textBox As New RichTextBox

    Public Sub New(ByVal roomName As String, ByVal adapter As ListViewAdapter)
        _name = roomName
        _adapter = adapter
        _adapter.ShowRoom(_name, 0)
    End Sub

    Public Function GetUsers() As List(Of Integer)
        Return _users
    End Function

    Public Sub AddUser(ByVal userID As Integer)
        If Not _users.Contains(userID) Then _users.Add(userID)
        _adapter.ShowRoom(_name, _users.Count)
    End Sub

    Public Sub RemoveUser(ByVal userID As Integer)
        _users.Remove(userID)
        _adapter.ShowRoom(_name, _users.Count)
    End Sub

    Public Function GetTextBox() As RichTextBox
        Return _textBox
    End Function

    ''' <summary>
    ''' Appends text in the given font and colour; rgbColor is a VB RGB() value.
    ''' </summary>
    Public Sub AppendText(ByVal text As String, ByVal fontName As String, ByVal rgbColor As Integer, ByVal size As Single, _
                          ByVal bold As Boolean, ByVal italic As Boolean, ByVal underline As Boolean)
        Dim style As FontStyle = FontStyle.Regular
        If bold Then style = style Or FontStyle.Bold
        If italic Then style = style Or FontStyle.Italic
        If underline Then style = style Or FontStyle.Underline
        Dim font As New Font(fontName, size, style)
        Write(_textBox, text, font, ColorTranslator.FromOle(rgbColor))
        If IsShown() Then
            Write(AppGlobals.Forms().MainForm().GetChatOutput(), text, font, ColorTranslator.FromOle(rgbColor))
            AppGlobals.Forms().MainForm().GetChatOutput().ScrollToCaret()
        End If
    End Sub

    Public Sub NewParagraph()
        _textBox.AppendText(vbLf)
        If IsShown() Then AppGlobals.Forms().MainForm().GetChatOutput().AppendText(vbLf)
    End Sub

    Private Function IsShown() As Boolean
        Return AppState.GetConnection().CurrentTab = _name
    End Function

    Private Shared Sub Write(ByVal box As RichTextBox, ByVal text As String, ByVal font As Font, ByVal color As Color)
        box.SelectionStart = box.TextLength
        box.SelectionLength = 0
        box.SelectionFont = font
        box.SelectionColor = color
        box.SelectedText = text
    End Sub

End Class

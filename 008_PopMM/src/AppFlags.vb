''' <summary>The options that steer the client</summary>
Public Module AppFlags
    ''' <summary>Forms fade in and out</summary>
    Public UseAnimations As Boolean = True
    ''' <summary>The chat word filter is applied, and its strict (lower case) matching</summary>
    Public FilterEnabled As Boolean
    Public FilterStrict As Boolean
    ''' <summary>The window flashes on a whisper</summary>
    Public FlashOnWhisper As Boolean
    ''' <summary>Listed users logging in are announced, by sound and by popup</summary>
    Public NotifyBuddies As Boolean
    Public BuddySound As Boolean
    Public BuddyPopup As Boolean
End Module

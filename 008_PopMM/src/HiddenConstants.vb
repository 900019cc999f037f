' Stand-ins for the program's hidden constants (see the README): each value is a token made from its own name.

Public NotInheritable Class bb
    ''' <summary>
    ''' Each value is its class's name, a colon and the member's own name, so members named alike in
    ''' different classes still differ: bb.vf is "bb:vf" but bf.vf is "bf:vf".
    ''' </summary>
    Public Const pd As String = "bb:pd"
    Public Const pg As String = "bb:pg"
    Public Const ph As String = "bb:ph"
    Public Const pi As String = "bb:pi"
    Public Const pj As String = "bb:pj"
    Public Const pk As String = "bb:pk"
    Public Const pl As String = "bb:pl"
    Public Const pm As String = "bb:pm"
    Public Const pn As String = "bb:pn"
    Public Const po As String = "bb:po"
    Public Const px As String = "bb:px"
    Public Const py As String = "bb:py"
    Public Const pz As String = "bb:pz"
    Public Const qa As String = "bb:qa"
    Public Const qb As String = "bb:qb"
    Public Const qc As String = "bb:qc"
    Public Const qd As String = "bb:qd"
    Public Const qe As String = "bb:qe"
    Public Const qf As String = "bb:qf"
    Public Const qg As String = "bb:qg"
    Public Const qh As String = "bb:qh"
    Public Const qi As String = "bb:qi"
    Public Const qj As String = "bb:qj"
    Public Const qk As String = "bb:qk"
    Public Const ql As String = "bb:ql"
    Public Const qx As String = "bb:qx"
    Public Const ra As String = "bb:ra"
    Public Const rc As String = "bb:rc"
    Public Const vc As String = "bb:vc"
    Public Const vd As String = "bb:vd"
    Public Const ve As String = "bb:ve"
    Public Const vf As String = "bb:vf"
    Public Const vg As String = "bb:vg"
    Public Const vh As String = "bb:vh"
    Public Const vi As String = "bb:vi"
    Public Const vj As String = "bb:vj"
    Public Const vl As String = "bb:vl"
    Public Const vm As String = "bb:vm"
    Public Const vq As String = "bb:vq"
    Public Const vr As String = "bb:vr"
    Public Const vs As String = "bb:vs"
    Public Const vt As String = "bb:vt"
End Class

Public NotInheritable Class bf
    Public Const pf As String = "bf:pf"
    Public Const vf As String = "bf:vf"
End Class

Public NotInheritable Class qv
    ''' <summary>
    ''' qk and ql here share names with bb.qk and bb.ql but hold different strings, so changing
    ''' which class a reference names changes the value.
    ''' </summary>
    Public Const qk As String = "qv:qk"
    Public Const ql As String = "qv:ql"
End Class

''' <summary>Where a registry value is written</summary>
Public NotInheritable Class dn
    ''' <summary>
    ''' RegistryStore.KeyName puts the member's name, through ToString, into the key path, so
    ''' renaming a member moves every value written or read under it.
    ''' </summary>
    Public Enum LogLevel
        ''' <summary>
        ''' GameLocator reads this root with key w1, giving
        ''' HKEY_CURRENT_USER\Software\PopMM\Registry\w1 and its value Path.
        ''' </summary>
        Registry
        BackOptions
    End Enum
End Class

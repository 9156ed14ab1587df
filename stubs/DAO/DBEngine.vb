' Stand-in for Microsoft DAO's DBEngine (COM, not to be had here): 一括申請処理2 only constructs
' one (UpgradeSupport.vb) and calls none of its members.
Public Class DBEngine
End Class

Public Class DBEngineClass
    Inherits DBEngine
End Class

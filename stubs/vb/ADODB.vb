' Stand-in for ADODB (Microsoft ActiveX Data Objects, not on this machine): the code only creates a Recordset.
Namespace ADODB
    Public Class Recordset
    End Class
End Namespace

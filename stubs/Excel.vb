' Stand-in for Microsoft Excel and its interop types on builds that are not on Windows: only the members that the
' report files call. Excel is a host program and is not rebuilt here.
Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Range
    End Class

End Namespace

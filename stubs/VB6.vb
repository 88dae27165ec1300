' Stand-in for the VB6 compatibility library, which is not to be had here: only VB6.Format, the
' one member the program calls, handing the work to Microsoft.VisualBasic's own Format.
Namespace Global.Microsoft.VisualBasic.Compatibility
    Public NotInheritable Class VB6
        Public Shared Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Global.Microsoft.VisualBasic.Strings.Format(Expression, Style)
        End Function
    End Class
End Namespace

''' <summary>
''' Slist ignores the passed control and returns the result of showing the SKTANMS screen modally.
''' </summary>
Public Class TOKNM_F
    Public Function Slist(ByVal pm_Ctl As Object) As Object
        Dim frm As New SKTANMS.FR_SSSMAIN
        Return frm.ShowDialog()
    End Function
End Class

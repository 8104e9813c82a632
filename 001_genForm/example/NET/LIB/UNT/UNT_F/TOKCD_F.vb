Public Class TOKCD_F
    Public Function Slist(ByVal pm_Ctl As Object) As Object
        ' Dim wls As New WLS_LIST(pm_Ctl)
        Dim frm As New SKTOKMS.FR_SSSMAIN
        Return frm.ShowDialog()
    End Function
End Class

Public Class HINCD_F
    Public Function Slist(ByVal pm_Ctl As Object) As Object
        Dim wls As New WLS_LIST(pm_Ctl)
        Return wls.ShowDialog()
    End Function
End Class

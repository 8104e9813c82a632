''' <summary>
''' Slist opens a WLS_LIST dialog on the passed control and Master opens the SKHINMS screen; each
''' returns that dialog's result.
''' </summary>
Public Class HINCD_F
    Public Function Slist(ByVal pm_Ctl As Object) As Object
        Dim wls As New WLS_LIST(pm_Ctl)
        Return wls.ShowDialog()
    End Function

    Public Function Master() As Object
        Dim frm As New SKHINMS.FR_SSSMAIN
        Return frm.ShowDialog()
    End Function
End Class

''' <summary>
''' Slist ignores the passed control and returns the result of showing the SKNYUMS screen modally.
''' </summary>
Public Class NYUDT_F
    Public Function Slist(ByVal pm_Ctl As Object) As Object
        Dim frm As New SKNYUMS.FR_SSSMAIN
        Return frm.ShowDialog()
    End Function
End Class

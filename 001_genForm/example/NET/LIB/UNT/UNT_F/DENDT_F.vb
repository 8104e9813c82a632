''' <summary>
''' Opens a WLS_Calendar dialog built on the passed control and returns its dialog result.
''' </summary>
Public Class DENDT_F
    Public Function Slist(ByVal pm_Ctl As Object) As Object
        Dim cal As New WLS_Calendar(pm_Ctl)
        Return cal.ShowDialog()
    End Function
End Class

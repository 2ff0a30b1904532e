Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>Not read by the Result Status page, which only creates it.</summary>
    Public Class PAssessmentBLL
    End Class
End Namespace

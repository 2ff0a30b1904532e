Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>The radiology parameters of a head office and outlet.</summary>
    Public Class RadiologyParameterDTO
        ''' <summary>'N' when results are entered without order acceptance: the page then hides the order columns.</summary>
        Public Property orderAcceptenceRequResultEntry As String
    End Class
End Namespace

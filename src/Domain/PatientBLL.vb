Namespace Cylaza.Sysatro.CAS.Domain
    Public Class PatientBLL
        Private Const PatientNumberLength As Integer = 10

        ''' <summary>Pads an all-digit patient number that is shorter than 10 with leading zeros; anything else comes back as typed.</summary>
        Public Function PatientNumberConvert(ByVal ptNo As String) As String
            If ptNo.Length > 0 AndAlso ptNo.Length < PatientNumberLength AndAlso ptNo.All(AddressOf Char.IsDigit) Then
                Return ptNo.PadLeft(PatientNumberLength, "0"c)
            End If
            Return ptNo
        End Function
    End Class
End Namespace

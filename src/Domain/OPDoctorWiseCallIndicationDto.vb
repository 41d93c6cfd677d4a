Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One doctor's call indication for one day.
    ''' </summary>
    Public Class OPDoctorWiseCallIndicationDto
        Public Property DOD_DATE As DateTime
        Public Property DO_CODE As String
        Public Property MH_CODE As String
        Public Property US_CODE As String
        Public Property DOC_CANCEL As String
    End Class
End Namespace

Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' One returned bag, as the Blood Return page collects it from a ticked row.
    ''' </summary>
    Public Class BloodReturnDto
        Public Property BR_CODE As String
        Public Property BCSD_FINALBAGNO As String
        Public Property BRC_STATUS As String
        Public Property BRC_REMARKS As String
        Public Property BRN_FFPTHAWINGHR As String
        Public Property BRN_FFPTHAWINGMIN As String
        Public Property BRN_WASTAGEQTY As Double
        Public Property BRD_RETURNDATE As Date
        Public Property BRD_EDDATE As Date
        Public Property MH_CODE As String
        Public Property US_CODE As String
    End Class
End Namespace

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class HospitalDto
        ''' <summary>
        ''' HospitalBLL.Retrieve fills this from HOSPITAL.HSC_NAME.
        ''' </summary>
        Public Property HospitalName As String
    End Class

End Namespace

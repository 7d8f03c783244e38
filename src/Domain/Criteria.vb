Namespace Cylaza.Sysatro.CAS.Domain

    ' Search criteria for the BLL classes' Retrieve; the page sets none, so a Retrieve returns every row.
    Public Class Criteria
    End Class

End Namespace

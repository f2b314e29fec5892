Namespace Cylaza.Mediware.CAS.Domain

    ' Business class of the lab results; the pharmacy-store page only creates it.
    Public Class LabResultBLL
    End Class

End Namespace

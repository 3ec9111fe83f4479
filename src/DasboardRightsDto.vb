Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>One dashboard right of a user group, as the settings page fills it from a row.</summary>
    Public Class DasboardRightsDto
        Public Property DSlno As String
        Public Property GrpKey As String
        Public Property DispOrder As String
        Public Property GrpType As String
        Public Property GrpDimension As String
    End Class
End Namespace

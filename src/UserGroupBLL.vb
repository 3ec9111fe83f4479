Namespace Cylaza.Mediware.CAS.Domain
    Public Class UserGroupBLL
        ''' <summary>The user groups that meet the criteria, with GroupCode, GroupName and Active.</summary>
        Public Function RetrieveAsDt(criteria As Criteria) As DataTable
            Return Query("SELECT GroupCode, GroupName, Active FROM UserGroup" & criteria.WhereClause(), criteria.Values.ToArray())
        End Function
    End Class
End Namespace

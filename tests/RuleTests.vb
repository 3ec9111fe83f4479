Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports Xunit

''' <summary>The rules that the page's jobs rest on, against the sample data of db/sample.sql.</summary>
Public Class RuleTests
    Private ReadOnly _rights As New LabResultBLL

    ''' <summary>
    ''' Every right is for group 4 with CO and 2D; only the code and the order vary.
    ''' </summary>
    Private Shared Function Right(code As String, order As String) As DasboardRightsDto
        Return New DasboardRightsDto With {.DSlno = code, .GrpKey = "4", .DispOrder = order, .GrpType = "CO", .GrpDimension = "2D"}
    End Function

    Private Function SavedCodes() As String
        ' CInt makes the codes sort as numbers, and joining them gives strings such as "2,3" to
        ' compare.
        Return String.Join(",", _rights.GetDashboardSettings("4", "RD").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DB_CODE"))).OrderBy(Function(c) c))
    End Function

    <Fact>
    Public Sub SaveDashboardRightsAddsEditReplacesAndARefusalKeepsWhatWasSaved()
        ' Saving an empty list in Edit mode clears group 4, so the test starts from no rights.
        Assert.True(_rights.SaveDashboardRights(New List(Of DasboardRightsDto), "Edit", "RD", "4"))
        ' The entry with a Nothing code adds no row, so only dashboard 1 is kept.
        Assert.True(_rights.SaveDashboardRights({Right("1", "1"), Right(Nothing, "2")}.ToList(), "Add", "RD", "4"))
        Assert.Equal("1", SavedCodes())
        Assert.True(_rights.SaveDashboardRights({Right("2", "1"), Right("3", "2")}.ToList(), "Edit", "RD", "4"))
        Assert.Equal("2,3", SavedCodes())
        ' The refused "third" rolls back the whole transaction, the delete included, so 2 and 3
        ' remain.
        Assert.False(_rights.SaveDashboardRights({Right("1", "1"), Right("3", "third")}.ToList(), "Edit", "RD", "4"))
        Assert.Equal("2,3", SavedCodes())
    End Sub

    <Fact>
    Public Sub CriteriaJoinsEachConditionToTheNext()
        Dim criteria As New Criteria
        ' The joiner goes after its own condition, so the clause reads "WHERE Active = @p0 OR
        ' GroupName = @p1"; the last condition takes "".
        criteria.Add("Active", "=", "N", "OR")
        criteria.Add("GroupName", "=", "Technicians", "")
        Dim groups As DataTable = New UserGroupBLL().RetrieveAsDt(criteria)
        ' Retired Staff is returned through Active = N, and Technicians through its name.
        Assert.Equal({"Retired Staff", "Technicians"}, groups.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("GroupName"))).OrderBy(Function(n) n))
    End Sub
End Class

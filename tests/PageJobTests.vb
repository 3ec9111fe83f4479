Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The page's jobs, through the page as the host serves it, on the sample data of db/sample.sql.</summary>
Public Class PageJobTests
    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts with its own cookies and
    ''' fields; the assembly attribute runs the tests one at a time, so no two of them write the
    ''' same group's rights at once.
    ''' </summary>
    Private ReadOnly _page As New PageClient
    Private ReadOnly _rights As New LabResultBLL

    ''' <summary>Gives the group exactly these rights, each dashboard code with order, type and dimension.</summary>
    Private Sub GiveRights(group As String, ParamArray rights()() As String)
        ' In "Edit" mode the group's RD rights are deleted first, so GiveRights("3") with no
        ' arrays leaves group 3 with none; each array holds code, order, type and dimension.
        _rights.SaveDashboardRights(rights.Select(Function(r) New DasboardRightsDto With {.DSlno = r(0), .GrpKey = group, .DispOrder = r(1), .GrpType = r(2), .GrpDimension = r(3)}).ToList(), "Edit", "RD", group)
    End Sub

    Private Function SavedRights(group As String) As String()
        ' Each right becomes "code order type dimension", and the strings are sorted so that the
        ' assertions do not depend on row order, e.g. {"3 3 DO 2D"}.
        Return _rights.GetDashboardSettings(group, "RD").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r("DB_CODE"), r("DISPLAYORDER"), r("GRAPHTYPE"), r("GRAPHDIMENSION"))).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub SignInGateSendsToTheSignInPageAndBack()
        ' With no session the page redirects to the sign-in stub; Navigate returns where the
        ' redirects ended.
        Dim signIn As Uri = _page.Navigate(PageClient.PageUrl)
        Assert.Equal("/stubs/Login.aspx", signIn.AbsolutePath)
        Assert.DoesNotContain("cmbUsers", _page.Html)
        ' Posting the name to that URL, ReturnUrl included, should lead back to the page itself.
        Dim back As Uri = _page.Navigate(signIn.ToString(), New Dictionary(Of String, String) From {{"UserName", "tester"}})
        Assert.Equal("/" & PageClient.PageUrl, back.AbsolutePath)
        Assert.Contains("cmbUsers", _page.Html)
    End Sub

    <Fact>
    Public Sub OpeningListsActiveGroupsByNameAndTheRadiologyDashboards()
        _page.Open()
        ' After --Select--, groups come by name, so Administrators (2) comes before Radiologists
        ' (1), and the inactive Retired Staff group is left out.
        Assert.Matches("(?s)value=""0"">--Select--<.*value=""2"">Administrators<.*value=""1"">Radiologists<.*value=""3"">Technicians<", _page.Html)
        Assert.DoesNotContain("Retired Staff", _page.Html)
        ' The Replace maps the longer title onto "Wait time", so one pattern matches either title.
        Assert.Matches("(?s)Studies by Modality.*Pending Reports.*Wait time.*Turnaround Time", _page.Html.Replace("Studies that wait for a report", "Wait time"))
        Assert.DoesNotContain("Samples Collected", _page.Html)
        ' Row(2, "hiddbslno") is "RptDasboard$ctl02$hiddbslno"; before any group is chosen, row 2
        ' holds dashboard 2's defaults: PI, 3D, order 2.
        Assert.Equal({"2", "PI", "3D", "2"}, {"hiddbslno", "cmbType", "cmbDimension", "txtOrder"}.Select(Function(f) _page.Fields(PageClient.Row(2, f))))
        Assert.True(_page.Hidden("divDash") AndAlso _page.Hidden("tblHeaderdiv") AndAlso _page.Hidden("btnReset"))
    End Sub

    <Fact>
    Public Sub ChoosingAGroupShowsItsSavedRightsAndChoosingSelectHidesThem()
        ' Group 1 holds only dashboard 2, so row 2 shows the saved CO/2D/7, while row 3 stays
        ' unticked (its checkbox is not posted) and shows its defaults DO/2D/3.
        GiveRights("1", {"2", "7", "CO", "2D"})
        _page.Open()
        _page.Fields("cmbUsers") = "1"
        _page.PostBack("cmbUsers")
        Assert.Equal({"on", "CO", "2D", "7"}, {"chkActive", "cmbType", "cmbDimension", "txtOrder"}.Select(Function(f) _page.Fields(PageClient.Row(2, f))))
        Assert.False(_page.Fields.ContainsKey(PageClient.Row(3, "chkActive")))
        Assert.Equal({"DO", "2D", "3"}, {"cmbType", "cmbDimension", "txtOrder"}.Select(Function(f) _page.Fields(PageClient.Row(3, f))))
        Assert.False(_page.Hidden("divDash") OrElse _page.Hidden("tblHeaderdiv") OrElse _page.Hidden("btnReset"))

        ' "0" is the --Select-- entry, so this postback should answer with an error and hide the
        ' grid again.
        _page.Fields("cmbUsers") = "0"
        Assert.Contains("ShowError('Error','Please Select a Valid User Group')", _page.PostBack("cmbUsers"))
        Assert.True(_page.Hidden("divDash") AndAlso _page.Hidden("tblHeaderdiv") AndAlso _page.Hidden("btnReset"))
    End Sub

    <Fact>
    Public Sub SaveAddsForANewGroupThenEditsAndClears()
        GiveRights("3")
        _page.Open()
        _page.Fields("cmbUsers") = "3"
        _page.PostBack("cmbUsers")
        ' Only the tick and the dimension change, and row 1 keeps its default CO and order 1, so
        ' the saved right is "1 1 CO 3D".
        _page.Fields(PageClient.Row(1, "chkActive")) = "on"
        _page.Fields(PageClient.Row(1, "cmbDimension")) = "3D"
        Assert.Contains("ShowError('Info','Data Saved Successfully')", _page.PostBack("btnSave"))
        Assert.Equal({"1 1 CO 3D"}, SavedRights("3"))

        ' The grid came back as an edit of the saved rights.
        Assert.Equal("on", _page.Fields(PageClient.Row(1, "chkActive")))
        ' A missing key is how an unticked checkbox posts, so this save has no ticked rows and
        ' should clear the group's rights.
        _page.Fields.Remove(PageClient.Row(1, "chkActive"))
        Assert.Contains("ShowError('Info','Data Saved Successfully')", _page.PostBack("btnSave"))
        Assert.Empty(SavedRights("3"))
    End Sub

    <Fact>
    Public Sub SaveWarnsOfNoGroupOrNoItemAndReportsARefusal()
        GiveRights("3")
        _page.Open()
        Assert.Contains("ShowError('Warning','Please select a usergroup')", _page.PostBack("btnSave"))
        _page.Fields("cmbUsers") = "3"
        _page.PostBack("cmbUsers")
        Assert.Contains("ShowError('Warning','Please Select an Item to continue')", _page.PostBack("btnSave"))
        Assert.False(_page.Hidden("divDash"))
        _page.Fields(PageClient.Row(1, "chkActive")) = "on"
        ' The database refuses an order of "first", so the save fails as a whole and group 3 keeps
        ' no rights.
        _page.Fields(PageClient.Row(1, "txtOrder")) = "first"
        Assert.Contains("ShowError('Error','Unable To Save')", _page.PostBack("btnSave"))
        Assert.Empty(SavedRights("3"))
    End Sub

    <Fact>
    Public Sub ResetShowsTheDefaultsAndTheNextSaveReplacesTheRights()
        GiveRights("2", {"1", "5", "PI", "3D"}, {"2", "6", "CO", "2D"})
        _page.Open()
        _page.Fields("cmbUsers") = "2"
        _page.PostBack("cmbUsers")
        ' Reset unticks every row and restores the defaults, so the next save replaces both
        ' earlier rights with dashboard 3 alone.
        _page.PostBack("btnReset")
        Assert.False(_page.Fields.Keys.Any(Function(k) k.EndsWith("chkActive")))
        Assert.Equal({"PI", "3D", "2"}, {"cmbType", "cmbDimension", "txtOrder"}.Select(Function(f) _page.Fields(PageClient.Row(2, f))))
        _page.Fields(PageClient.Row(3, "chkActive")) = "on"
        Assert.Contains("ShowError('Info','Data Saved Successfully')", _page.PostBack("btnSave"))
        Assert.Equal({"3 3 DO 2D"}, SavedRights("2"))
    End Sub
End Class

' Edits which dashboards from the "RD" dashboard master each active user group gets, with each
' one's graph type, dimension and display order. On first load the page fills the group list and
' the master repeater. Picking a group lays that group's saved settings over the master rows
' through FillDashBoard. Save gathers the checked rows and sends them to SaveDashboardRights as an
' Add or an Edit. ViewState("AddType") holds the state these methods share: "A" after a master
' load, and "E" once saved settings are shown or after a reset.
Imports System.Data
Imports System.Web
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Partial Class Radiology_UserGroupwiseDashboardSettings
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper for session checks, client script messages and logging, created once for each
    ''' page request.
    ''' </summary>
    Dim _genFun As New GenFunction
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, before any list is loaded.
        _genFun.CheckSession()
        If Not IsPostBack Then
            ' Runs only on first load, because on postback the list and repeater are rebuilt from
            ' view state and rebinding would wipe the user's edits before the click handlers read
            ' them.
            LoadUsers()
            LoadDashboardMaster()

        End If
    End Sub
    Private Sub LoadUsers()
        Dim criteria As New Criteria
        criteria.Add("Active", "=", "Y", "")
        Dim _usergrpBLL As New UserGroupBLL
        Dim dtgrp As DataTable = _usergrpBLL.RetrieveAsDt(criteria)
        ' Sorts groups by name; with no active group, only the placeholder is listed.
        cmbUsers.DataSource = New DataView(dtgrp, "", "GroupName", DataViewRowState.CurrentRows)
        cmbUsers.DataTextField = "GroupName"
        cmbUsers.DataValueField = "GroupCode"
        cmbUsers.DataBind()
        ' The placeholder value "0" is what btnSave and cmbUsers_SelectedIndexChanged treat as no
        ' group chosen.
        cmbUsers.Items.Insert(0, New System.Web.UI.WebControls.ListItem("--Select--", 0))
    End Sub
    Private Sub LoadDashboardMaster()
        Dim _labrs As New LabResultBLL
        ' Rebinding rebuilds every repeater item from its template, so checks and orders left from
        ' another group are cleared. Each select then takes its master row's default, and item i
        ' matches row i because both come from the same table.
        Dim dtDashboard As DataTable = _labrs.GetDashboardMaster("RD")
        ' If the master is null or empty, the repeater keeps its current items, but the mode below
        ' is still reset.
        If Not IsNothing(dtDashboard) AndAlso dtDashboard.Rows.Count > 0 Then
            RptDasboard.DataSource = dtDashboard
            RptDasboard.DataBind()
            For i As Integer = 0 To dtDashboard.Rows.Count - 1
                With RptDasboard
                    DirectCast(.Items(i).FindControl("cmbType"), HtmlSelect).Value = CType(dtDashboard.Rows(i)("GRAPHTYPE"), String)
                    DirectCast(.Items(i).FindControl("cmbDimension"), HtmlSelect).Value = CType(dtDashboard.Rows(i)("GRAPHDIMENSION"), String)
                End With
            Next
        End If
        ' "A" makes the next save an Add, and FillDashBoard switches it to "E" after laying saved
        ' settings over the rows.
        ViewState("AddType") = "A"
    End Sub

    Protected Sub btnSave_ServerClick(sender As Object, e As EventArgs) Handles btnSave.ServerClick
        Try
            If cmbUsers.SelectedValue = "0" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please select a usergroup')", False)
                cmbUsers.Focus()
                Return
            End If

            ' Only checked rows become DTOs, so unchecked rows are left out of the list entirely.
            Dim dashlist As New List(Of Cylaza.Mediware.CAS.Core.DasboardRightsDto)
            For i As Integer = 0 To RptDasboard.Items.Count - 1
                Dim chkselect As HtmlInputCheckBox = DirectCast(RptDasboard.Items(i).FindControl("chkActive"), HtmlInputCheckBox)
                If chkselect.Checked Then
                    Dim dash As New Cylaza.Mediware.CAS.Core.DasboardRightsDto
                    dash.DSlno = DirectCast(RptDasboard.Items(i).FindControl("hiddbslno"), HtmlInputHidden).Value
                    dash.GrpKey = cmbUsers.SelectedValue
                    dash.DispOrder = DirectCast(RptDasboard.Items(i).FindControl("txtOrder"), HtmlInputText).Value
                    dash.GrpType = DirectCast(RptDasboard.Items(i).FindControl("cmbType"), HtmlSelect).Value
                    dash.GrpDimension = DirectCast(RptDasboard.Items(i).FindControl("cmbDimension"), HtmlSelect).Value
                    dashlist.Add(dash)
                End If
            Next
            Dim Output As Object
            If ViewState("AddType") = "A" Then
                ' An Add with nothing checked is refused because there is nothing to insert.
                If dashlist.Count = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Please Select an Item to continue')", False)
                    Return
                End If
                Output = New LabResultBLL().SaveDashboardRights(dashlist, "Add", "RD", cmbUsers.SelectedValue)
                ' A result that is not Boolean produces no message.
                If TypeOf Output Is Boolean Then
                    If CBool(Output) = True Then
                        _genFun.RunScript(Me, "ShowError('Info','Data Saved Successfully')", False)
                        ' Reloading shows what was saved, and when the group now has settings it
                        ' switches the mode to "E" so the next save edits.
                        FillDashBoard(cmbUsers.SelectedValue, "RD")
                    Else
                        _genFun.RunScript(Me, "ShowError('Error','Unable To Save')", False)
                    End If
                End If
            Else
                ' In Edit mode an empty selection is still sent as one DTO that carries only the
                ' group key, so the call always names the group.
                If dashlist.Count = 0 Then
                    Dim dash2 As New Cylaza.Mediware.CAS.Core.DasboardRightsDto
                    dash2.GrpKey = cmbUsers.SelectedValue
                    dashlist.Add(dash2)
                End If
                Output = New LabResultBLL().SaveDashboardRights(dashlist, "Edit", "RD", cmbUsers.SelectedValue)
                If TypeOf Output Is Boolean Then
                    If CBool(Output) = True Then
                        _genFun.RunScript(Me, "ShowError('Info','Data Saved Successfully')", False)
                    Else
                        _genFun.RunScript(Me, "ShowError('Error','Unable To Save')", False)
                    End If
                End If
            End If
        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Unable To Save')", False)
            ' Logs the method name, message and request URL, while the user sees only the generic
            ' error.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    Protected Sub cmbUsers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUsers.SelectedIndexChanged
        ' Index 0 is the placeholder, so every real group sits above it.
        If cmbUsers.SelectedIndex > 0 Then
            FillDashBoard(cmbUsers.SelectedValue, "RD")
            btnReset.Style.Remove("display")
        Else
            _genFun.RunScript(Me, "ShowError('Error','Please Select a Valid User Group')", False)
            divDash.Style.Add("display", "none")
            tblHeaderdiv.Style.Add("display", "none")
            btnReset.Style.Add("display", "none")
            cmbUsers.Focus()
        End If
    End Sub
    Private Sub FillDashBoard(UserGrp As String, CModule As String)
        divDash.Style.Remove("display")
        tblHeaderdiv.Style.Remove("display")
        Dim _labrs As New LabResultBLL
        Dim dtGroup As DataTable = _labrs.GetDashboardSettings(UserGrp, CModule)
        ' A null result leaves the repeater and mode as they were, and only a table, even an empty
        ' one, triggers a master reload.
        If Not IsNothing(dtGroup) Then
            If dtGroup.Rows.Count > 0 Then
                ' Reloading first clears everything from the previous group before the saved rows
                ' are laid over it. That reload sets the mode to "A", which is changed to "E" once
                ' the overlay is done.
                LoadDashboardMaster()
                For i As Integer = 0 To RptDasboard.Items.Count - 1
                    With RptDasboard
                        ' Each item is checked against every saved row, and an item with no
                        ' matching DB_CODE keeps the master defaults and stays unchecked.
                        For j As Integer = 0 To dtGroup.Rows.Count - 1
                            Dim _DashboardCode As String = DirectCast(.Items(i).FindControl("hiddbslno"), HtmlInputHidden).Value
                            ' Both codes are compared as integers, so a hidden value "07" matches
                            ' a DB_CODE of 7.
                            If CInt(_DashboardCode) = CInt(dtGroup.Rows(j)("DB_CODE")) Then
                                DirectCast(.Items(i).FindControl("cmbType"), HtmlSelect).Value = CType(dtGroup.Rows(j)("GRAPHTYPE"), String)
                                DirectCast(.Items(i).FindControl("cmbDimension"), HtmlSelect).Value = CType(dtGroup.Rows(j)("GRAPHDIMENSION"), String)
                                DirectCast(.Items(i).FindControl("chkActive"), HtmlInputCheckBox).Checked = True
                                DirectCast(.Items(i).FindControl("txtOrder"), HtmlInputText).Value = CType(dtGroup.Rows(j)("DISPLAYORDER"), String)
                            End If
                        Next
                    End With
                Next
                ViewState("AddType") = "E"
            Else
                LoadDashboardMaster()
            End If
        End If
    End Sub
    Protected Sub btnReset_ServerClick(sender As Object, e As EventArgs) Handles btnReset.ServerClick
        ' Sets all checks and orders back to the master defaults but keeps Edit mode. The next
        ' save then takes the Edit path with whatever is checked, sending the group-key-only DTO
        ' when nothing is.
        LoadDashboardMaster()
        ViewState("AddType") = "E"
    End Sub
End Class

' Works around two faults of Mono's System.Web that Web.config's <pages><tagMapping> maps the page's
' controls onto; the page itself is unchanged:
' - a <select runat="server"> with static options loses them on DataBind though it has no data source;
' - Style.Remove is not written back to the style attribute, so a hidden element stays hidden; it is
'   written back before the view state is saved, so that it holds on the next postbacks too.
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Public Class MonoHtmlSelect
    Inherits HtmlSelect

    Protected Overrides Sub OnDataBinding(e As EventArgs)
        Dim staticItems(Items.Count - 1) As ListItem
        Items.CopyTo(staticItems, 0)
        MyBase.OnDataBinding(e)
        If DataSource Is Nothing AndAlso String.IsNullOrEmpty(DataSourceID) Then
            Items.Clear()
            Items.AddRange(staticItems)
        End If
    End Sub
End Class

Public Class MonoHtmlGenericControl
    Inherits HtmlGenericControl

    Public Sub New(tag As String)
        MyBase.New(tag)
    End Sub

    Protected Overrides Sub LoadViewState(savedState As Object)
        MyBase.LoadViewState(savedState)
        Style.Value = CStr(ViewState("style"))
    End Sub

    Protected Overrides Sub OnPreRender(e As EventArgs)
        Attributes("style") = Style.Value
        MyBase.OnPreRender(e)
    End Sub
End Class

Public Class MonoHtmlInputButton
    Inherits HtmlInputButton

    Protected Overrides Sub LoadViewState(savedState As Object)
        MyBase.LoadViewState(savedState)
        Style.Value = CStr(ViewState("style"))
    End Sub

    Protected Overrides Sub OnPreRender(e As EventArgs)
        Attributes("style") = Style.Value
        MyBase.OnPreRender(e)
    End Sub
End Class

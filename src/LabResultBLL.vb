Imports Cylaza.Mediware.CAS.Core
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    Public Class LabResultBLL
        ''' <summary>The module's dashboards with their default chart type, dimension and order, in display order.</summary>
        Public Function GetDashboardMaster(CModule As String) As DataTable
            Return Query("SELECT DB_CODE, DBC_DISPLAYNAME, DBC_DASHBOARDNOTE, DISPLAYORDER, GRAPHTYPE, GRAPHDIMENSION FROM DashboardMaster WHERE Module = @p0 ORDER BY DISPLAYORDER, DB_CODE", CModule)
        End Function

        ''' <summary>The dashboards that the group is given in the module, with its chart type, dimension and order.</summary>
        Public Function GetDashboardSettings(UserGrp As String, CModule As String) As DataTable
            Return Query("SELECT DB_CODE, GRAPHTYPE, GRAPHDIMENSION, DISPLAYORDER FROM DashboardRights WHERE GroupCode = @p0 AND Module = @p1", UserGrp, CModule)
        End Function

        ''' <summary>
        ''' Saves the group's rights in the module in one transaction: "Edit" first removes those it had;
        ''' an entry with no dashboard code adds no row. False when the database refuses, and nothing is kept.
        ''' </summary>
        Public Function SaveDashboardRights(dashlist As List(Of DasboardRightsDto), mode As String, CModule As String, UserGrp As String) As Boolean
            Using con As NpgsqlConnection = Connect(), tran As NpgsqlTransaction = con.BeginTransaction()
                Try
                    If mode = "Edit" Then
                        Command(con, "DELETE FROM DashboardRights WHERE GroupCode = @p0 AND Module = @p1", {UserGrp, CModule}).ExecuteNonQuery()
                    End If
                    For Each dash As DasboardRightsDto In dashlist
                        If Not String.IsNullOrEmpty(dash.DSlno) Then
                            Command(con, "INSERT INTO DashboardRights (GroupCode, Module, DB_CODE, DISPLAYORDER, GRAPHTYPE, GRAPHDIMENSION) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                                    {dash.GrpKey, CModule, dash.DSlno, dash.DispOrder, dash.GrpType, dash.GrpDimension}).ExecuteNonQuery()
                        End If
                    Next
                    tran.Commit()
                    Return True
                Catch ex As PostgresException
                    ' Leaving the Using block uncommitted rolls the transaction back.
                    Return False
                End Try
            End Using
        End Function
    End Class
End Namespace

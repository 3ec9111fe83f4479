Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Conditions of a WHERE clause: each field, operator and value, and the word (AND, OR) that joins it to the next.</summary>
    Public Class Criteria
        Private ReadOnly _conditions As New List(Of String)
        Friend ReadOnly Values As New List(Of String)

        Public Sub Add(field As String, op As String, value As String, joiner As String)
            _conditions.Add(String.Format("{0} {1} @p{2} {3}", field, op, Values.Count, joiner))
            Values.Add(value)
        End Sub

        Friend Function WhereClause() As String
            Return If(_conditions.Count = 0, "", " WHERE " & String.Join(" ", _conditions))
        End Function
    End Class
End Namespace

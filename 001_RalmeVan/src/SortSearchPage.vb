Imports System.Linq.Dynamic

''' <summary>
''' Sorting, searching and paging of a list route's items, from the query string's SortBy,
''' SortOrder (asc/desc), SearchQuery (a Dynamic LINQ condition such as "Online == true"),
''' SearchTerm (text looked for in SearchFields, comma-separated property names, or in every
''' property when empty), PageSize (0 for all) and PageNo (from 1).
''' </summary>
Public Class SortSearchPage
    Public Class Parameters
        Public Property SortBy As String = ""
        Public Property SortOrder As String = ""
        Public Property SearchQuery As String = ""
        Public Property SearchTerm As String = ""
        Public Property SearchFields As String = ""
        Public Property PageSize As Integer
        Public Property PageNo As Integer
    End Class

    Public Shared Function Process(Of T)(items As IEnumerable(Of T), SortBy As String, SortOrder As String, SearchQuery As String, SearchTerm As String, SearchFields As String, PageSize As Integer, PageNo As Integer) As IEnumerable(Of T)
        Dim query = items.AsQueryable()
        If Not String.IsNullOrWhiteSpace(SearchQuery) Then query = query.Where(SearchQuery)
        If Not String.IsNullOrWhiteSpace(SearchTerm) Then
            Dim fields = GetType(T).GetProperties().Where(Function(p) String.IsNullOrWhiteSpace(SearchFields) OrElse
                SearchFields.Split(","c).Any(Function(f) f.Trim.Equals(p.Name, StringComparison.InvariantCultureIgnoreCase))).ToList
            query = query.Where(Function(item) fields.Any(Function(p) If(p.GetValue(item), "").ToString.IndexOf(SearchTerm, StringComparison.InvariantCultureIgnoreCase) >= 0))
        End If
        If Not String.IsNullOrWhiteSpace(SortBy) Then query = query.OrderBy(SortBy & If(SortOrder.StartsWith("desc", StringComparison.InvariantCultureIgnoreCase), " descending", ""))
        If PageSize > 0 Then query = query.Skip((Math.Max(PageNo, 1) - 1) * PageSize).Take(PageSize)
        Return query.ToList()
    End Function
End Class

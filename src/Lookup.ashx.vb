Imports System.Web
Imports System.Web.Script.Serialization
Imports Cylaza.Sysatro.CAS.Core

''' <summary>
''' The page's lookups as JSON: Lookup.ashx?kind=operator|item|batch&amp;text=...&amp;item=(item code, for
''' batches). Each row has code and name; batches also expiry (dd/MM/yyyy) and stock.
''' </summary>
Public Class Lookup
    Implements IHttpHandler

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim dt As DataTable = New CssdBLL().GetLookup(context.Request("kind"), context.Request("text"), context.Request("item"))
        Dim rows = dt.Rows.Cast(Of DataRow)().Select(Function(r) dt.Columns.Cast(Of DataColumn)().ToDictionary(Function(c) c.ColumnName, Function(c) r(c)))
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(rows.ToList()))
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property
End Class

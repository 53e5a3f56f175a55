Imports System.Net.Http
Imports System.Text.Json
Imports Xunit

''' <summary>
''' Calls Lookup.ashx on the running site directly and checks the JSON rows that each kind returns.
''' </summary>
Public Class LookupTests
    ''' <summary>
    ''' Blocks on the request, and fails when the response is unsuccessful or is not a JSON array.
    ''' </summary>
    Private Shared Function Lookup(ByVal query As String) As JsonElement()
        Using client As New HttpClient
            Return JsonSerializer.Deserialize(Of JsonElement())(client.GetStringAsync(PageSession.Site & "Lookup.ashx?" & query).Result)
        End Using
    End Function

    <Fact>
    Public Sub Job13_LookupsAnswerWhatMatchesTheTypedText()
        Dim operators As JsonElement() = Lookup("kind=operator&text=thom")
        ' Matching ignores case, so "thom" finds Anna Thomas and "FORCEPS" finds item IT001.
        Assert.Equal({"OP01 Anna Thomas"}, operators.Select(Function(r) r.GetProperty("code").GetString() & " " & r.GetProperty("name").GetString()))
        Dim items As JsonElement() = Lookup("kind=item&text=FORCEPS")
        Assert.Equal({"IT001"}, items.Select(Function(r) r.GetProperty("code").GetString()))
        Dim batches As JsonElement() = Lookup("kind=batch&text=2026&item=IT001")
        ' Batches come back in expiry order, with stock as a JSON number.
        Assert.Equal({"AF-2026-01 30/06/2027 40", "AF-2026-02 31/12/2027 25"},
                     batches.Select(Function(r) r.GetProperty("code").GetString() & " " & r.GetProperty("expiry").GetString() & " " & r.GetProperty("stock").GetInt32()))
        ' The MS-2026 batches belong to another item, so filtering by IT001 leaves none.
        For Each query As String In {"kind=operator&text=zzz", "kind=item&text=zzz", "kind=batch&text=MS-2026&item=IT001"}
            Assert.Empty(Lookup(query))
        Next
    End Sub
End Class

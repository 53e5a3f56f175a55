Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' One browser on the running site (./test.sh starts it): keeps the session cookie and the last
''' page, and posts the page's form back as a browser does, with what a user or lookup typed.
''' </summary>
Public Class PageSession
    Public Const Site As String = "http://127.0.0.1:8080/"
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Private inputs, shown As New List(Of KeyValuePair(Of String, String))
    Public Property Html As String

    Public Function Open(Optional ByVal query As String = "") As PageSession
        Return Load(client.GetAsync(Site & "CSSDprocessStart.aspx" & query).Result)
    End Function

    ''' <summary>Opens data entry for a scheduled slot of machine AC01 today.</summary>
    Public Function OpenSlot(Optional ByVal time As String = "09:30 AM-45") As PageSession
        Return Open("?appmnt=7&MachineCode=AC01&MachineName=Autoclave%201&dDate=" & Today.ToString("dd/MM/yyyy") & "&Time=" & Uri.EscapeDataString(time))
    End Function

    ''' <summary>The value of the last input shown whose name is the given one or ends with $name.</summary>
    Public Function Value(ByVal name As String) As String
        Return shown.Last(Function(p) Matches(p.Key, name)).Value
    End Function

    Public Function Values(ByVal name As String) As List(Of String)
        Return shown.Where(Function(p) Matches(p.Key, name)).Select(Function(p) p.Value).ToList()
    End Function

    Public Function SetField(ByVal name As String, ByVal text As String) As PageSession
        Dim i As Integer = inputs.FindLastIndex(Function(p) Matches(p.Key, name))
        inputs(i) = New KeyValuePair(Of String, String)(inputs(i).Key, text)
        Return Me
    End Function

    ''' <summary>A submit button (asp:Button).</summary>
    Public Function Click(ByVal name As String) As PageSession
        Return Post(New KeyValuePair(Of String, String)(name, "x"))
    End Function

    ''' <summary>An asp:ImageButton, by its full name or the end of it (the last one).</summary>
    Public Function ClickImage(ByVal name As String) As PageSession
        Dim full As String = Regex.Matches(Html, "name=""([^""]*)"" type=""image""|type=""image"" name=""([^""]*)""").Cast(Of Match)() _
            .Select(Function(m) m.Groups(1).Value & m.Groups(2).Value).Last(Function(n) Matches(n, name))
        Return Post(New KeyValuePair(Of String, String)(full & ".x", "5"), New KeyValuePair(Of String, String)(full & ".y", "5"))
    End Function

    ''' <summary>What __doPostBack(target, argument) posts.</summary>
    Public Function PostBack(ByVal target As String, Optional ByVal argument As String = "") As PageSession
        SetField("__EVENTTARGET", target)
        SetField("__EVENTARGUMENT", argument)
        Return Post()
    End Function

    ''' <summary>Types an item line into the entry row as the item and batch lookups fill it.</summary>
    Public Function AddItem(ByVal code As String, ByVal name As String, ByVal batch As String, ByVal stock As Integer, ByVal qty As String) As PageSession
        SetField("txtITEMS", name).SetField("txtITEMhideList", code).SetField("txtBatchDesc", batch)
        SetField("hidBQty", stock.ToString()).SetField("hidExpDate", "31/12/2030").SetField("txtQTY", qty)
        Return ClickImage("imgAdd")
    End Function

    ''' <summary>Fills the header of the entry as the operator lookup and the user do.</summary>
    Public Function FillHeader(ByVal batch As String, Optional ByVal expiry As String = "") As PageSession
        SetField("txtProcessedBy", "Anna Thomas").SetField("txtProcessedByHideList", "OP01")
        SetField("txtBatchNo", batch).SetField("txtExpiryDate", expiry).SetField("txtPreVaccum", "4")
        Return SetField("txtStTemp", "121.5").SetField("txtStPressure", "2.1 / 30").SetField("txtStTime", "20")
    End Function

    ''' <summary>Whether the last response shows this message through ShowError.</summary>
    Public Function Shows(ByVal message As String) As Boolean
        Return Html.Contains("ShowError('Warning','" & message & "')") OrElse Html.Contains("ShowError('Info','" & message & "')")
    End Function

    Private Function Post(ByVal ParamArray extra() As KeyValuePair(Of String, String)) As PageSession
        Dim form As New FormUrlEncodedContent(inputs.Concat(extra))
        Return Load(client.PostAsync(Site & "CSSDprocessStart.aspx", form).Result)
    End Function

    ' The inputs a browser posts: every named input but the disabled ones and the buttons.
    Private Function Load(ByVal response As HttpResponseMessage) As PageSession
        Html = response.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
        inputs = New List(Of KeyValuePair(Of String, String))
        shown = New List(Of KeyValuePair(Of String, String))
        For Each tag As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim attr = Function(a As String) WebUtility.HtmlDecode(Regex.Match(tag.Value, "\s" & a & "=""([^""]*)""").Groups(1).Value)
            Dim field As New KeyValuePair(Of String, String)(attr("name"), attr("value"))
            shown.Add(field)
            If field.Key <> "" AndAlso Not tag.Value.Contains("disabled=") AndAlso Not {"submit", "button", "image"}.Contains(attr("type")) Then inputs.Add(field)
        Next
        Return Me
    End Function

    Private Shared Function Matches(ByVal key As String, ByVal name As String) As Boolean
        Return key = name OrElse key.EndsWith("$" & name)
    End Function
End Class

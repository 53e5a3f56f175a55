Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

' The tests share one site and database, and document numbers are proposed as the highest plus one.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives CSSDprocessStart.aspx end to end through PageSession against the shared site and
''' database. Each test saves its own uniquely batched documents and reads results by its own
''' document numbers.
''' </summary>
Public Class ProcessStartTests
    Private Shared Function NewBatch() As String
        ' Ten hex digits of a new GUID make each batch number distinct from stored ones, so the
        ' duplicate-batch check does not refuse a test save by accident.
        Return "SB-" & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ' Saves a new document of machine AC01 today with the given lines (code, name, batch, stock, qty).
    Private Shared Function SaveNew(ByVal batch As String, Optional ByVal time As String = "09:30 AM-45", Optional ByVal twoLines As Boolean = False) As String
        Dim p As New PageSession
        ' The number is read from the freshly opened slot before saving, because that proposed
        ' number is the one the save stores.
        Dim docNo As String = p.OpenSlot(time).Value("txtDocNo")
        p.FillHeader(batch, "31/12/2030").AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "5")
        If twoLines Then p.AddItem("IT002", "Mayo Scissors", "MS-2026-01", 30, "3")
        ' A refused or failed save shows a different message, so this assert stops the calling
        ' test here.
        Assert.True(p.Click("cmdSave").Shows("Data saved successfully"), "saved")
        Return docNo
    End Function

    ' The document numbers the search list shows.
    Private Shared Function Listed(ByVal p As PageSession) As List(Of Integer)
        ' Takes the number from the cell right after each row's imgEdit_n button. It depends on
        ' the grid's exact markup and returns the numbers in list order.
        Return Regex.Matches(p.Html, "imgEdit_\d+""[^>]*/>\s*</td><td align=""left"">(\d+)</td>").Cast(Of Match)().Select(Function(m) CInt(m.Groups(1).Value)).ToList()
    End Function

    ' Opens data entry for a slot with two item lines added on the page.
    Private Shared Function OpenWithTwoLines() As PageSession
        ' The two lines exist only on the page; nothing is stored yet.
        Return New PageSession().OpenSlot().AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "5").AddItem("IT002", "Mayo Scissors", "MS-2026-01", 30, "3")
    End Function

    ' Opens a stored document from the search list, as the grid's Edit button does.
    Private Shared Function OpenStored(ByVal docNo As String) As PageSession
        Dim p As PageSession = New PageSession().Open()
        ' The exact number filter leaves one row, so the last imgEdit button that ClickImage picks
        ' is that row's.
        Return p.SetField("txtDocNoSearch", docNo).Click("btnSearch").ClickImage("imgEdit")
    End Function

    <Fact>
    Public Sub Job1_SlotOpensEntryWithMachineSlotAndNextDocNo()
        ' Saving first fixes the highest stored number. With parallel runs disabled, the next slot
        ' must propose that number plus one, e.g. 00041 then 00042.
        Dim docNo As String = SaveNew(NewBatch())
        Dim p As PageSession = New PageSession().OpenSlot("02:15 PM-30")
        Assert.Equal("Autoclave 1", p.Value("txtStrlznMchn"))
        Assert.Equal("AC01", p.Value("txtStrlznMchnHideList"))
        Assert.Equal(Today.ToString("dd/MM/yyyy"), p.Value("txtDate"))
        ' The Time argument "02:15 PM-30" splits into the slot text and a duration of 30 minutes.
        ' The real start time joins today's date with the slot.
        Assert.Equal("02:15 PM", p.Value("txtTimeSlot"))
        Assert.Equal("30", p.Value("hidTxtDuration"))
        Assert.Equal(Today.ToString("dd/MM/yyyy") & " 02:15 PM", p.Value("txtrealstartTime"))
        Assert.Equal((CInt(docNo) + 1).ToString("00000"), p.Value("txtDocNo"))
    End Sub

    <Fact>
    Public Sub Job2_WithoutAppointmentListsStoredDocuments()
        Dim docNo As String = SaveNew(NewBatch())
        Dim p As PageSession = New PageSession().Open()
        Assert.Contains(CInt(docNo), Listed(p))
        ' No txtDate input means the page shows the search list, not the entry form.
        Assert.DoesNotContain("name=""txtDate""", p.Html)
    End Sub

    <Fact>
    Public Sub Job3_SearchAppliesEveryFilter()
        ' An uncommon slot and duration let the time and duration filters hit this document alone.
        Dim docNo As String = SaveNew(NewBatch(), "11:05 PM-37")
        Dim p As PageSession = New PageSession().Open()
        ' Lower-case "autoclave 1" and upper-case "ANNA" check that the name filters ignore case
        ' and match parts of names.
        p.SetField("txtDocNoSearch", docNo).SetField("txtStrlznMchnSearch", "autoclave 1").SetField("txtDateSearch", Today.ToString("dd/MM/yyyy"))
        p.SetField("txtTimeSlotSearch", "11:05 PM").SetField("txtDurationSearch", "37").SetField("txtProcessedBySearch", "ANNA")
        Assert.Equal({CInt(docNo)}, Listed(p.Click("btnSearch")))
        Dim misses As New Dictionary(Of String, String) From {
            {"txtStrlznMchnSearch", "Autoclave 2"}, {"txtDateSearch", Today.AddDays(1).ToString("dd/MM/yyyy")}, {"txtTimeSlotSearch", "11:06 PM"},
            {"txtDurationSearch", "38"}, {"txtProcessedBySearch", "Ravi"}, {"txtDocNoSearch", (CInt(docNo) + 1000).ToString()}}
        ' Each pass changes one filter to a miss, keeps the others matching, then restores the old
        ' value. Each filter alone must therefore be able to exclude the document.
        For Each miss In misses
            Dim kept As String = p.Value(miss.Key)
            p.SetField(miss.Key, miss.Value).Click("btnSearch")
            Assert.True(p.Shows("No data exists"), miss.Key)
            Assert.Empty(Listed(p))
            p.SetField(miss.Key, kept)
        Next
    End Sub

    <Fact>
    Public Sub Job4_ClearEmptiesFiltersAndListsAll()
        Dim docNo As String = SaveNew(NewBatch())
        Dim p As PageSession = New PageSession().Open().SetField("txtProcessedBySearch", "nobody").Click("btnSearch")
        Assert.True(p.Shows("No data exists"))
        ' Clear must empty the filters and list again, so the saved document reappears.
        p.Click("btnClear")
        Assert.Equal("", p.Value("txtProcessedBySearch"))
        Assert.Contains(CInt(docNo), Listed(p))
    End Sub

    <Fact>
    Public Sub Job5_ListPagesEighteenRows()
        Dim p As PageSession = New PageSession().Open()
        ' Saves until the grid shows a link to page 2, i.e. more rows exist than fit on one page.
        While Not p.Html.Contains("Page$2")
            SaveNew(NewBatch())
            p.Open()
        End While
        Dim first As List(Of Integer) = Listed(p)
        ' Page$2 is the argument the pager link posts for the second page.
        Dim second As List(Of Integer) = Listed(p.PostBack("grdList", "Page$2"))
        ' A full first page holds 18 rows and shares no document with the second page.
        Assert.Equal(18, first.Count)
        Assert.NotEmpty(second)
        Assert.Empty(first.Intersect(second))
    End Sub

    <Fact>
    Public Sub Job6_OpenStoredDocumentLoadsAndLocksHeader()
        Dim batch As String = NewBatch()
        ' Two lines let the test check that every stored line comes back, in saved order.
        Dim docNo As String = SaveNew(batch, twoLines:=True)
        Dim p As PageSession = OpenStored(docNo)
        Assert.Equal(docNo, p.Value("txtDocNo"))
        Assert.Equal("Anna Thomas", p.Value("txtProcessedBy"))
        Assert.Equal("OP01", p.Value("txtProcessedByHideList"))
        Assert.Equal("09:30 AM", p.Value("txtTimeSlot"))
        Assert.Equal("45", p.Value("hidTxtDuration"))
        Assert.Equal(batch, p.Value("txtBatchNo"))
        Assert.Equal("31/12/2030", p.Value("txtExpiryDate"))
        ' The temperature typed as 121.5 comes back formatted as 121.50.
        Assert.Equal({"4", "121.50", "2.1 / 30", "20"}, {p.Value("txtPreVaccum"), p.Value("txtStTemp"), p.Value("txtStPressure"), p.Value("txtStTime")})
        Assert.Equal({"IT001", "IT002"}, p.Values("hidItemCode"))
        Assert.Equal({"5", "3"}, p.Values("hidQty"))
        Assert.Equal("40", p.Values("hidBQty")(0))
        ' A stored document opens with its date field disabled by script.
        Assert.Contains("$('#txtDate').attr('disabled', 'disabled');", p.Html)
    End Sub

    <Fact>
    Public Sub Job7_AddRowAddsLineAndWarns()
        Dim p As PageSession = New PageSession().OpenSlot()
        ' Each faulty entry is refused with its own warning. A quantity of 41 against a stock of
        ' 40 counts as too many.
        Assert.True(p.AddItem("IT001", "", "AF-2026-01", 40, "5").Shows("Item Name cannot be blank"))
        Assert.True(p.AddItem("IT001", "Artery Forceps", "", 40, "5").Shows("Batch cannot be blank"))
        Assert.True(p.AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "").Shows("Quantity cannot be blank"))
        Assert.True(p.AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "41").Shows("Quantity cannot be exceed than stock"))
        ' None of the refused entries added a line.
        Assert.Empty(p.Values("hidSLno"))
        p.AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "40")
        Assert.Equal({"IT001"}, p.Values("hidItemCode"))
        Assert.Equal({"40"}, p.Values("hidQty"))
        ' Adding the same item and batch a second time is refused, leaving one line.
        Assert.True(p.AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "1").Shows("Item already added"))
        Assert.Single(p.Values("hidSLno"))
    End Sub

    <Fact>
    Public Sub Job8_EditedLineGoesBackInPlace()
        Dim p As PageSession = OpenWithTwoLines()
        ' ctl01$imgEdit is the Edit button of the first grid row; it moves that line back into the
        ' entry row.
        p.ClickImage("ctl01$imgEdit")
        Assert.Equal("Artery Forceps", p.Value("txtITEMS"))
        Assert.Equal("5", p.Value("txtQTY"))
        p.SetField("txtQTY", "7").ClickImage("imgAdd")
        ' Re-adding the edited line keeps its number 1 and its place before IT002, now with
        ' quantity 7.
        Assert.Equal({"1", "2"}, p.Values("hidSLno"))
        Assert.Equal({"IT001", "IT002"}, p.Values("hidItemCode"))
        Assert.Equal({"7", "3"}, p.Values("hidQty"))
    End Sub

    <Fact>
    Public Sub Job9_DeleteDropsAddedLineAndDeletesStoredLineAfterConfirmation()
        Dim p As PageSession = OpenWithTwoLines()
        ' A line that was only added on the page is dropped at once, without a prompt, and the
        ' remaining line is renumbered.
        p.ClickImage("ctl01$imgDelete")
        Assert.Equal({"1"}, p.Values("hidSLno"))
        Assert.Equal({"IT002"}, p.Values("hidItemCode"))
        Assert.DoesNotContain("confirmdelete()", p.Html)

        Dim docNo As String = SaveNew(NewBatch(), twoLines:=True)
        ' A stored document asks before deleting. Answering N through hdncancel leaves both lines
        ' in place.
        p = OpenStored(docNo).ClickImage("ctl01$imgDelete")
        Assert.Equal({"IT001", "IT002"}, p.SetField("hdncancel", "N").Click("btndelete").Values("hidItemCode"))
        p = p.ClickImage("ctl01$imgDelete")
        ' The prompt script is rendered and hdnitcode holds the chosen line's item. Answering Y
        ' deletes the line from storage, so reopening shows only IT002.
        Assert.Contains("confirmdelete()", p.Html)
        Assert.Equal("IT001", p.Value("hdnitcode"))
        Assert.True(p.SetField("hdncancel", "Y").Click("btndelete").Shows("Deleted Successfully "))
        Assert.Equal({"IT002"}, OpenStored(docNo).Values("hidItemCode"))
    End Sub

    <Fact>
    Public Sub Job10_SaveStoresHeaderAndLinesWithTypedItem()
        Dim p As PageSession = New PageSession().OpenSlot("07:00 AM-60")
        Dim docNo As String = p.Value("txtDocNo")
        p.FillHeader(NewBatch(), "31/12/2030").AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "5")
        ' An item typed into the entry row but never added with imgAdd is still saved, as long as
        ' its quantity fits the stock. 20 against a stock of 15 is refused; 2 is accepted.
        p.SetField("txtITEMS", "Kidney Tray").SetField("txtITEMhideList", "IT004").SetField("txtBatchDesc", "KT-2026-01").SetField("hidBQty", "15").SetField("txtQTY", "20")
        Assert.False(p.Click("cmdSave").Shows("Data saved successfully"))
        Assert.True(p.SetField("txtQTY", "2").Click("cmdSave").Shows("Data saved successfully"))
        p = OpenStored(docNo)
        Assert.Equal({"IT001", "IT004"}, p.Values("hidItemCode"))
        Assert.Equal("07:00 AM", p.Value("txtTimeSlot"))
        Assert.Equal("60", p.Value("hidTxtDuration"))
    End Sub

    <Fact>
    Public Sub Save_RefusesMissingOperatorBatchDuplicateOldExpiryNoItemsAndFailedStore()
        Dim batch As String = NewBatch()
        ' Stores this batch number so that reusing it below triggers the duplication check.
        SaveNew(batch)
        Dim p As PageSession = New PageSession().OpenSlot()
        Dim docNo As String = p.Value("txtDocNo")
        ' Each save below fixes the previous problem and meets the next: missing operator,
        ' duplicate batch, past expiry, no lines, then a store that fails.
        p.FillHeader(NewBatch(), "31/12/2030").SetField("txtProcessedByHideList", "").AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "5")
        Assert.True(p.Click("cmdSave").Shows("Processed By cannot be blank"))
        p.SetField("txtProcessedByHideList", "OP01").SetField("txtBatchNo", batch)
        Assert.True(p.Click("cmdSave").Shows("Batch duplication"))
        p.SetField("txtBatchNo", NewBatch()).SetField("txtExpiryDate", Today.AddDays(-1).ToString("dd/MM/yyyy"))
        ' An expiry of yesterday is refused, while today is accepted.
        Assert.True(p.Click("cmdSave").Shows("Invalid expiry date"))
        ' Deleting the only line leaves nothing to save.
        p.SetField("txtExpiryDate", Today.ToString("dd/MM/yyyy")).ClickImage("ctl01$imgDelete")
        Assert.True(p.Click("cmdSave").Shows("Atleast one item required to save"))
        ' A line the database refuses (batch longer than its column) rolls the header back too.
        p.AddItem("IT001", "Artery Forceps", New String("X"c, 40), 40, "5")
        Assert.True(p.Click("cmdSave").Shows("Sorry, Unable to save...Something went wrong "))
        ' The failed save stored nothing, so a new slot proposes the same number again.
        Assert.Equal(docNo, New PageSession().OpenSlot().Value("txtDocNo"))
    End Sub

    <Fact>
    Public Sub Save_StoredDocumentIsUpdatedNotDoubled()
        Dim docNo As String = SaveNew(NewBatch())
        ' Adding a line for a third item to the reopened document and saving must update the same
        ' number.
        Dim p As PageSession = OpenStored(docNo).AddItem("IT003", "Surgical Drape", "SD-2026-01", 100, "10")
        Assert.True(p.Click("cmdSave").Shows("Data saved successfully"))
        p = New PageSession().Open().SetField("txtDocNoSearch", docNo).Click("btnSearch")
        Assert.Equal({CInt(docNo)}, Listed(p))
        ' The row shows 2 item types and 15 items (5 plus 10), so the old line was kept and not
        ' doubled.
        Assert.Contains("<td>2</td><td>15</td>", p.Html)
    End Sub

    <Fact>
    Public Sub Job11_CancelClearsEntryAndProposesNewNumber()
        Dim p As PageSession = New PageSession().OpenSlot()
        Dim docNo As String = p.Value("txtDocNo")
        ' Cancel is posted through __doPostBack, not through a submit button.
        p.FillHeader(NewBatch()).AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "5").PostBack("cmdCancel")
        Assert.Equal({"", "", ""}, {p.Value("txtDate"), p.Value("txtTimeSlot"), p.Value("txtProcessedBy")})
        Assert.Empty(p.Values("hidSLno"))
        ' Nothing was saved, so the same number is proposed again.
        Assert.Equal(docNo, p.Value("txtDocNo"))
    End Sub

    <Fact>
    Public Sub Job12_SearchAndCloseFromEntry()
        Dim p As PageSession = New PageSession().OpenSlot().PostBack("cmdClose")
        ' Close answers with a script that clicks the page's close button.
        Assert.Contains("$('#DivRightCloseButton').click();", p.Html)
        p.PostBack("cmdSearch")
        ' Search, clicked from the entry form, switches back to the list and its filters.
        Assert.DoesNotContain("name=""txtDate""", p.Html)
        Assert.Contains("name=""txtDocNoSearch""", p.Html)
    End Sub

    <Fact>
    Public Sub Job14_ErrorIsShownAndWrittenToLog()
        ' Goes four levels up from the test output directory, then into src/App_Data, where the
        ' site writes its log.
        Dim log As String = Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "src", "App_Data", "ErrorLog.txt")
        ' Remembers the log's length so that only lines written during this test are read.
        Dim before As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        ' 31/02/2026 is not a real date, so saving must fail on it.
        Dim p As PageSession = New PageSession().OpenSlot().FillHeader(NewBatch(), "31/02/2026")
        Assert.True(p.AddItem("IT001", "Artery Forceps", "AF-2026-01", 40, "5").Click("cmdSave").Shows("Invalid Transaction Date"))
        Using reader As New StreamReader(log)
            reader.BaseStream.Seek(before, SeekOrigin.Begin)
            ' The log line carries the handler name cmdSave_Click and the message the page showed.
            Assert.Contains("cmdSave_Click , Exception: Invalid Transaction Date", reader.ReadToEnd())
        End Using
    End Sub
End Class

' Drives a web page that records the start of a sterilization run: a machine, a scheduled date and
' time slot with a duration, who processed it, a batch number, an expiry date, cycle readings and
' a list of items with batches and quantities. Page_Load sets up a new entry through
' initializeDatas and, unless an appointment number was passed in, switches to the search panel,
' whose grid is filled by fillGrid. Choosing a row there loads a stored document through
' ListGridViewforSearch. The item list is a repeater that every add, edit or delete copies from
' its per-row hidden fields into a fresh DataTable and binds again. cmdSave_Click validates,
' commits any item still typed in the footer, builds the transfer objects and saves them, while
' ViewState flags and hidden fields carry mode and lock state between postbacks.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Globalization


Partial Class CSSD_CSSDprocessStart
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Everything below runs only on the first GET, so values set here are not reset on postbacks
    ''' and later handlers rely on them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim gn As New GenFunction

        If Not Page.IsPostBack Then    ' ###__On_FIRST_PAGE_VIEW__########
            Try
                ' The grace period of zero days is read again in cmdSave_Click, where the expiry
                ' date must not fall before today plus this many days.
                hdnGracePeriod.Value = 0
                btnClose.Visible = False
                ' Hidden by CSS instead of Visible = False, so the button is still rendered into
                ' the page.
                cmdCancel.Style.Add("display", "none")

                ' hdnAppointmentNo keeps the appointment number for cmdSave_Click, which sends it
                ' only when its numeric value is above zero.
                If Len(Request("appmnt")) > 0 Then
                    hdnAppointmentNo.Value = Request("appmnt")
                Else
                    hdnAppointmentNo.Value = ""
                End If


                ' Runs before the query-string fields are read, so the new document number and the
                ' empty item grid are in place first.
                initializeDatas()
                ' A machine code in the query string means the caller picked a machine and slot,
                ' so the base fields are prefilled and focus moves on to Processed By.
                If Not Request.QueryString("MachineCode") Is Nothing Then
                    txtStrlznMchnHideList.Value = Request("MachineCode")
                    txtStrlznMchn.Value = Request("MachineName")
                    txtStrlznMchnActiveList.Value = Request("MachineName")

                    Dim dts As String = String.Format("{0} {1}", Request("dDate"), Request("Time"))
                    ' Time is expected to look like "10:00 AM-45". IndexOf is zero-based and Mid
                    ' is one-based, so IndexOf + 2 starts just after the hyphen and duration
                    ' becomes "45". If there is no hyphen, Left is given -1, throws, and the Catch
                    ' logs it.
                    Dim duration As String = Mid(dts, dts.IndexOf("-") + 2)
                    dts = Left(dts, dts.IndexOf("-"))
                    ' Parsing with the en-GB date format reads the day before the month, matching
                    ' the dd/MM/yyyy values written back below.
                    Dim dtFInfo As IFormatProvider = CultureInfo.CreateSpecificCulture("en-GB").DateTimeFormat
                    Dim dt As Date = Convert.ToDateTime(dts, dtFInfo)

                    txtDate.Value = Format(dt, "dd/MM/yyyy")
                    txtTimeSlot.Value = Format(dt, "hh:mm tt")
                    txtrealstartTime.Value = Format(dt, "dd/MM/yyyy hh:mm tt")
                    ' Val reads the leading number only, so "45" gives 45 minutes and a
                    ' non-numeric text gives 0. cmdSave_Click adds this to the start time to get
                    ' the end time.
                    hidTxtDuration.Value = Val(duration)

                    RunScript("$('#txtProcessedBy').focus();$('#divDictionary').hide();")
                End If
                ' With no appointment number the page opens on the search panel. cmdSearch_Click
                ' hides the entry rows that initializeDatas just showed.
                If Len(Request("appmnt")) <= 0 Then
                    cmdSearch_Click(Nothing, Nothing)

                End If

            Catch ex As Exception
                gn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            End Try
        End If  ' ### _____Page Loaded___########
    End Sub
    ''' <summary>
    ''' Builds a run of zeros longer than the wanted width, appends "1" and keeps the rightmost
    ''' noOfDigits characters. For 6 the loop runs 0 to 6 and makes seven zeros, so "00000001"
    ''' becomes "000001". The result is always a one padded to that width.
    ''' </summary>
    Public Function nextDocNo(Optional ByVal noOfDigits As Integer = 6) As String
        Dim docNumber As String
        Dim sDocNO As String = ""
        For i As Integer = 0 To noOfDigits
            sDocNO = sDocNO + "0"
        Next
        txtDocNo.Style.Add("color", "navy")
        docNumber = Right(sDocNO + "1", noOfDigits)
        Return docNumber
    End Function
    ''' <summary>
    ''' Binds an empty table so the repeater shows no item rows, only its non-data templates. On an
    ''' exception it logs and returns the default False.
    ''' </summary>
    Private Function FillRepeater() As Boolean
        Try
            Dim dt As New DataTable
            dt.Columns.Add("SLno")
            dt.Columns.Add("ItemName")
            dt.Columns.Add("Qty")
            dt.Columns.Add("SAVED")
            rptItemSelection.DataSource = dt
            rptItemSelection.DataBind()
            Return True
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Function
    ''' <summary>
    ''' Shows the three entry rows, the footer tools and the item grid, and hides the search row.
    ''' SearchVisible does the exact opposite, so at any time only one of the two panels is shown.
    ''' </summary>
    Sub DataEntryVisible()
        Try
            DataEntryRow_1.Visible = True
            DataEntryRow_2.Visible = True
            DataEntryRow_3.Visible = True
            SearchROW.Visible = False
            divFooterTools.Visible = True
            divRepeater.Visible = True
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    Sub SearchVisible()
        Try
            DataEntryRow_1.Visible = False
            DataEntryRow_2.Visible = False
            DataEntryRow_3.Visible = False
            SearchROW.Visible = True
            divFooterTools.Visible = False
            divRepeater.Visible = False
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Resets a page to a new, unlocked entry. The cleared ViewState flag stops
    ''' rptItemSelection_ItemCommand from locking the base fields again. The document number comes
    ''' from CssdBLL with a width of 5.
    ''' </summary>
    Sub initializeDatas()
        Try
            ViewState("statusBaseControl") = ""
            DataEntryVisible()
            Dim docBll As New CssdBLL
            FillRepeater()
            txtDocNo.Value = docBll.NextDocNo(5)
            ' The focus script is only registered when no machine was passed in. Page_Load moves
            ' focus to Processed By in the other case.
            If Request.QueryString("MachineCode") Is Nothing Then
                RunScript("$('#txtStrlznMchn').focus();$('#divDictionary').hide();")
            End If


        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the item list for the AddRow, DeleteRow and EditRow commands. Data rows keep their
    ''' values in hidden inputs (hidSLno, hidItemCode, hidQty and so on), while the last child
    ''' control of the repeater holds the entry text boxes. Each command copies the hidden values
    ''' into dt, changes it and binds again, so SLno is renumbered from 1 on every rebuild.
    ''' ViewState("Added") is cleared first and set to "Y" only when an AddRow succeeds, and
    ''' cmdSave_Click checks it after calling this handler directly.
    ''' </summary>
    Protected Sub rptItemSelection_ItemCommand(ByVal source As Object, _
                                               ByVal e As System.Web.UI.WebControls.RepeaterCommandEventArgs) _
                                               Handles rptItemSelection.ItemCommand
        Try
            Dim dt As New DataTable
            Dim slno_ As Integer = 0
            Dim lastslno As Integer = 0
            Dim gn As New GenFunction
            Dim isDisabled As Boolean = False
            Dim tempitcode As String = ""
            Dim tempbatchcode As String = ""
            dt.Columns.Add("SlNo")
            dt.Columns.Add("ItemCode")
            dt.Columns.Add("ItemName")
            dt.Columns.Add("Batch")
            dt.Columns.Add("ExpDate")
            dt.Columns.Add("BQty")
            dt.Columns.Add("Qty")
            dt.Columns.Add("SAVED")
            ' Cleared here so an early Exit Sub in any check leaves it empty, which tells
            ' cmdSave_Click that the pending item was not added.
            ViewState("Added") = ""
            ' The locked state of the base fields is applied only by client script registered for
            ' one response, so it is registered again on every item postback from the ViewState
            ' flag.
            If ViewState("statusBaseControl") = "disabled" Then
                setBaseControlsDisabled()
                isDisabled = True
            End If

            Select Case e.CommandName
                Case "AddRow"
                    ' The last control in the repeater's collection is the row with the entry text
                    ' boxes. Its first child is the naming container that FindControl searches.
                    Dim ctr As Control = rptItemSelection.Controls.Item(rptItemSelection.Controls.Count - 1).Controls.Item(0)
                    Dim item As String
                    item = CType(ctr.FindControl("txtITEMS"), TextBox).Text
                    Dim Narr As String
                    Narr = CType(ctr.FindControl("txtBatchDesc"), TextBox).Text
                    Dim Qty As String
                    Qty = CType(ctr.FindControl("txtQTY"), TextBox).Text

                    If item = "" Then
                        RunScript("ShowError('Warning','Item Name cannot be blank');")
                        CType(ctr.FindControl("txtITEMS"), TextBox).Focus()
                        ' While a stored document is open (hdnforedit holds its number), a failed
                        ' check also turns off the save button. The same pattern follows each
                        ' check below.
                        If hdnforedit.Value <> "" Then
                            cmdSave.Enabled = False
                        End If

                        Exit Sub
                    End If
                    If Narr = "" Then
                        RunScript("ShowError('Warning','Batch cannot be blank');")
                        CType(ctr.FindControl("txtBatchDesc"), TextBox).Focus()
                        If hdnforedit.Value <> "" Then
                            cmdSave.Enabled = False
                        End If

                        Exit Sub
                    End If

                    If Qty = "" Then
                        RunScript("ShowError('Warning','Quantity cannot be blank');")
                        CType(ctr.FindControl("txtQTY"), TextBox).Focus()
                        If hdnforedit.Value <> "" Then
                            cmdSave.Enabled = False
                        End If
                        Exit Sub
                    End If

                    ' Val treats an empty or non-numeric text as 0. A quantity of 12 against a
                    ' stock of 10 is rejected, and with no stock value any positive quantity is
                    ' rejected.
                    If Val(Trim(CType(ctr.FindControl("txtQTY"), TextBox).Text)) > Val(Trim(CType(ctr.FindControl("hidBQty"), HtmlInputHidden).Value)) Then
                        RunScript("ShowError('Warning','Quantity cannot be exceed than stock');")
                        CType(ctr.FindControl("txtQTY"), TextBox).Focus()
                        If hdnforedit.Value <> "" Then
                            cmdSave.Enabled = False
                        End If
                        Exit Sub
                    End If

                    ctr = Nothing
                    ' The button is enabled both on the client and on the server control, because
                    ' other paths may have disabled it in either place.
                    RunScript("$('#cmdSave').removeAttr('disabled');")
                    cmdSave.Enabled = True

                    'Last row's Value Transfer Into Table
                    Dim dr As DataRow
                    Dim ctr1 As Control
                    With rptItemSelection
                        ' The loop copies every existing data row from its hidden fields,
                        ' numbering them 1..n. The footer entry is handled after the loop.
                        dt.Clear()
                        Dim l As Integer
                        For l = 0 To rptItemSelection.Items.Count - 1   'Value Transfer Into Data Table
                            'Loop Till Last 2nd Row
                            dr = dt.NewRow()
                            slno_ = slno_ + 1
                            dr("SLno") = slno_
                            dr("ItemCode") = CType(.Items(l).FindControl("hidItemCode"), HtmlInputHidden).Value
                            dr("ItemName") = CType(.Items(l).FindControl("hidItemName"), HtmlInputHidden).Value
                            dr("Batch") = CType(.Items(l).FindControl("hidBatchCode"), HtmlInputHidden).Value
                            dr("ExpDate") = CType(.Items(l).FindControl("hidExpDate"), HtmlInputHidden).Value
                            dr("BQty") = CType(.Items(l).FindControl("hidBQty"), HtmlInputHidden).Value
                            dr("Qty") = Val(CType(.Items(l).FindControl("hidQty"), HtmlInputHidden).Value)
                            dr("SAVED") = CType(.Items(l).FindControl("hidSaved"), HtmlInputHidden).Value
                            lastslno = CInt(dr("SLno"))
                            dt.Rows.Add(dr)
                        Next
                    End With
                    'Last Rows Added
                    ctr1 = rptItemSelection.Controls.Item(rptItemSelection.Controls.Count - 1).Controls.Item(0)

                    ' The edit path. EditRow set hdnMode to "E" and put the row's SLno into
                    ' hidFootItemSlno. If that row still exists, it is taken from dt and updated
                    ' in place, and the mode is cleared so the next add creates a new row.
                    If Not dt.Select("SLno='" & CType(ctr1.FindControl("hidFootItemSlno"), HtmlInputHidden).Value & "'").Count = 0 And hdnMode.Value = "E" Then
                        hdnMode.Value = ""
                        dr = dt.Select("SLno='" & CType(ctr1.FindControl("hidFootItemSlno"), HtmlInputHidden).Value & "'").FirstOrDefault
                    Else
                        ' The new-row path. An item name and batch pair may appear only once.
                        ' Quotes are doubled so names containing an apostrophe stay valid inside
                        ' the DataTable filter string.
                        If dt.Select("ItemName='" & CType(ctr1.FindControl("txtITEMS"), TextBox).Text.Replace("'", "''") & "' and Batch='" & CType(ctr1.FindControl("txtBatchDesc"), TextBox).Text.Replace("'", "''") & "'").Count = 0 Then
                            dr = dt.NewRow()
                            slno_ = slno_ + 1
                            dr("SlNo") = slno_
                            ' SAVED = 1 marks a row added on this page. Rows loaded from a stored
                            ' document have an empty SAVED value, and DeleteRow tells the two
                            ' apart by this value.
                            dr("SAVED") = 1
                        Else
                            RunScript("ShowError('Warning','Item already added');")
                            CType(ctr1.FindControl("txtITEMS"), TextBox).Focus()
                            If hdnforedit.Value <> "" Then
                                cmdSave.Enabled = False
                                RunScript("$('#cmdSave').attr('disabled', 'disabled');")

                            End If
                            Exit Sub
                        End If
                    End If


                    ' The item code comes from the hidden list field behind the item text box, not
                    ' from the text the user typed.
                    dr("ItemCode") = CType(ctr1.FindControl("txtITEMhideList"), HtmlInputHidden).Value
                    dr("ItemName") = CType(ctr1.FindControl("txtITEMS"), TextBox).Text
                    dr("Batch") = CType(ctr1.FindControl("txtBatchDesc"), TextBox).Text
                    dr("ExpDate") = CType(ctr1.FindControl("hidExpDate"), HtmlInputHidden).Value
                    dr("BQty") = CType(ctr1.FindControl("hidBQty"), HtmlInputHidden).Value
                    dr("Qty") = Val(CType(ctr1.FindControl("txtQTY"), TextBox).Text)
                    lastslno = CInt(dr("SLno"))

                    ' The new row is added only if no row with the same item and batch is found.
                    ' An edited row taken from dt is already in the table and is found by this
                    ' check, so it is not added a second time.
                    If dt.Select("ItemName='" & CType(ctr1.FindControl("txtITEMS"), TextBox).Text.Replace("'", "''") & "' and Batch='" & CType(ctr1.FindControl("txtBatchDesc"), TextBox).Text.Replace("'", "''") & "'").Count = 0 Then
                        dt.Rows.Add(dr)
                    End If

                    dt.AcceptChanges()
                    rptItemSelection.DataSource = dt
                    rptItemSelection.DataBind()

                    ViewState("Added") = "Y"

                    ' After DataBind the repeater has been rebuilt, so the entry row is looked up
                    ' again to put focus back in the item box.
                    rptItemSelection.Controls.Item(rptItemSelection.Controls.Count - 1).Controls.Item(0).FindControl("txtITEMS").Focus()
                    ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), System.DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), "$('input[id*=txtITEMS]').click();", True)
                    ctr1 = Nothing

                ' Each row is copied except the one whose hidSLno equals the command argument.
                ' That row is dropped from the list, and the rest are renumbered from 1.
                Case "DeleteRow"
                    With rptItemSelection
                        For i As Integer = 0 To rptItemSelection.Items.Count - 1    'Delete Row on respective command args
                            ' A row whose SAVED value is empty came from a stored document (see
                            ' the empty SAVED column in ListGridViewforSearch), so its item and
                            ' batch are kept for btndelete_Click and a confirmation is raised. Rows
                            ' added in this session carry SAVED = 1 and are simply dropped.
                            If e.CommandArgument = CType(.Items(i).FindControl("hidSLno"), HtmlInputHidden).Value And CType(.Items(i).FindControl("hidSaved"), HtmlInputHidden).Value = "" Then
                                tempitcode = CType(.Items(i).FindControl("hidItemCode"), HtmlInputHidden).Value
                                tempbatchcode = CType(.Items(i).FindControl("hidBatchCode"), HtmlInputHidden).Value
                                ' These hidden fields carry the item and batch to btndelete_Click,
                                ' which deletes that stored line after the client confirmation
                                ' raised by deleteitems.
                                hdnitcode.Value = tempitcode
                                hdnbatchcode.Value = tempbatchcode
                                deleteitems()

                            End If

                            If e.CommandArgument <> CType(.Items(i).FindControl("hidSLno"), HtmlInputHidden).Value Then 'Value Transfer
                                Dim dr As DataRow
                                dr = dt.NewRow()
                                slno_ = slno_ + 1
                                dr("SLno") = slno_
                                dr("ItemCode") = CType(.Items(i).FindControl("hidItemCode"), HtmlInputHidden).Value
                                dr("ItemName") = CType(.Items(i).FindControl("hidItemName"), HtmlInputHidden).Value
                                dr("Batch") = CType(.Items(i).FindControl("hidBatchCode"), HtmlInputHidden).Value
                                dr("ExpDate") = CType(.Items(i).FindControl("hidExpDate"), HtmlInputHidden).Value
                                dr("BQty") = CType(.Items(i).FindControl("hidBQty"), HtmlInputHidden).Value
                                dr("Qty") = Val(CType(.Items(i).FindControl("hidQty"), HtmlInputHidden).Value)
                                dr("SAVED") = CType(.Items(i).FindControl("hidSaved"), HtmlInputHidden).Value
                                dt.Rows.Add(dr)
                            End If
                        Next
                    End With
                    dt.AcceptChanges()
                    rptItemSelection.DataSource = dt
                    rptItemSelection.DataBind()
                ' Copies the chosen row's values into the entry row so it can be changed and then
                ' committed by AddRow. The row stays in the list until then.
                Case "EditRow"
                    hdnMode.Value = "E"
                    With rptItemSelection
                        ' The table is emptied, so the name check below searches a table with no
                        ' rows.
                        dt.Clear()
                        Dim dr As DataRow
                        dr = dt.NewRow()
                        For i As Integer = 0 To rptItemSelection.Items.Count - 1
                            If e.CommandArgument = CType(.Items(i).FindControl("hidSLno"), HtmlInputHidden).Value Then
                                Dim ctr As Control
                                ctr = rptItemSelection.Controls.Item(rptItemSelection.Controls.Count - 1).Controls.Item(0)
                                If dt.Select("ItemName='" & CType(ctr.FindControl("txtITEMS"), TextBox).Text.Replace("'", "''") & "'").Count = 0 Then
                                    CType(ctr.FindControl("txtITEMactiveList"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidItemName"), HtmlInputHidden).Value
                                    CType(ctr.FindControl("txtITEMS"), TextBox).Text = CType(rptItemSelection.Items(i).FindControl("hidItemName"), HtmlInputHidden).Value
                                    CType(ctr.FindControl("txtITEMhideList"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidItemCode"), HtmlInputHidden).Value
                                    CType(ctr.FindControl("txtBatchDesc"), TextBox).Text = CType(rptItemSelection.Items(i).FindControl("hidBatchCode"), HtmlInputHidden).Value
                                    CType(ctr.FindControl("hidBQty"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidBQty"), HtmlInputHidden).Value
                                    CType(ctr.FindControl("hidExpDate"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidExpDate"), HtmlInputHidden).Value
                                    CType(ctr.FindControl("hidBQty"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidBQty"), HtmlInputHidden).Value
                                    CType(ctr.FindControl("txtQTY"), TextBox).Text = CType(rptItemSelection.Items(i).FindControl("hidQty"), HtmlInputHidden).Value
                                    ' Saves the row's SLno so the next AddRow can find this row
                                    ' and update it in place.
                                    CType(ctr.FindControl("hidFootItemSlno"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidSLno"), HtmlInputHidden).Value
                                    ' The quantity input is made read-only on the client while a
                                    ' row is being edited.
                                    gn.RunScript(Me, "$('#rptItemSelection_txtQTY').attr('readonly','true');", True)

                                End If
                                ctr = Nothing
                            End If
                        Next
                    End With
                    If isDisabled = True Then
                        setBaseControlsDisabled()
                    End If
                    ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), System.DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), "$('#rptItemSelection_txtITEMS').focus();$('#rptItemSelection_txtITEMS').click();", True)
            End Select
            ' When a stored document is open, every rebind creates new edit buttons, so they are
            ' hidden again after each command.
            If hdnforedit.Value <> "" Then
                visibledit()
            End If
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Only raises the client-side confirmdelete dialog. The stored line is removed later in
    ''' btndelete_Click, using hdnitcode and hdnbatchcode.
    ''' </summary>
    Public Sub deleteitems()
        Dim gf As New GenFunction()
        gf.RunScript(Me, "confirmdelete()", True)

    End Sub
    ''' <summary>
    ''' Locks machine, date, time slot and Processed By on the client. The ViewState flag lets
    ''' rptItemSelection_ItemCommand lock them again on later postbacks, and setBaseControlsEnabled
    ''' clears it.
    ''' </summary>
    Public Sub setBaseControlsDisabled()
        Try
            RunScript("$('#txtStrlznMchn').attr('disabled', 'disabled');")
            RunScript("$('#txtDate').attr('disabled', 'disabled');")
            RunScript("$('#txtTimeSlot').attr('disabled', 'disabled');")
            RunScript("$('#txtProcessedBy').attr('disabled', 'disabled');")
            ViewState("statusBaseControl") = "disabled"
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    Public Sub setBaseControlsEnabled()
        Try
            RunScript("$('#txtStrlznMchn').removeAttr('disabled');")
            RunScript("$('#txtDate').removeAttr('disabled');")
            RunScript("$('#txtTimeSlot').removeAttr('disabled');")
            RunScript("$('#txtProcessedBy').removeAttr('disabled');")
            ViewState("statusBaseControl") = ""
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' With addScriptTag the script is wrapped in a document-ready handler. Otherwise it runs where
    ''' the block is emitted.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            Script = "$(document).ready(function() {   " + Script + "});"
        End If

        ' ScriptManager keeps only one block per type and key. The key is a timestamp to the
        ' second plus a random number, so several scripts registered in the same response each get
        ' their own key.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), System.DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), Script, True)

    End Sub
    ''' <summary>
    ''' Empties the four base fields and then starts over as a new document: a new number, an empty
    ''' item grid and unlocked fields.
    ''' </summary>
    Sub clear()
        txtStrlznMchn.Value = ""
        txtDate.Value = ""
        txtTimeSlot.Value = ""
        txtProcessedBy.Value = ""
        initializeDatas()
    End Sub
    Protected Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        clear()
    End Sub
    Protected Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' Closes the page by clicking a close button element through client script.
        RunScript("$('#DivRightCloseButton').click();")
    End Sub
    ''' <summary>
    ''' Saves a new process-start document. The steps are: validate the base fields; commit any item
    ''' still typed in the entry row by running the AddRow command; validate again; check that the
    ''' batch number is not taken; check the expiry date against the grace period; then build the
    ''' header and detail objects and pass them to CssdBLL.SaveCSSDprocessStart. Each failed check
    ''' shows a warning and leaves with Exit Sub.
    ''' </summary>
    Protected Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim gn As New GenFunction
        Dim dtexdate As New DateTime
        Dim dtstrtdTime As New DateTime
        Try
            ' ValidateProcessStart returns True when something is missing, so True means stop.
            If ValidateProcessStart() Then Exit Sub
            Dim st_dateTime As DateTime
            Dim en_dateTime As DateTime
            Dim s_datetime As String
            s_datetime = String.Format("{0} {1}", txtDate.Value, txtTimeSlot.Value)
            Dim dtFInfo As IFormatProvider = CultureInfo.CreateSpecificCulture("en-GB").DateTimeFormat
            st_dateTime = Convert.ToDateTime(s_datetime, dtFInfo)
            ' The end time is the start plus the duration in minutes. A start of 10:00 AM with a
            ' duration of 45 gives 10:45 AM.
            en_dateTime = st_dateTime.AddMinutes(Val(hidTxtDuration.Value))
            Dim ctr1 As Control
            ctr1 = rptItemSelection.Controls.Item(rptItemSelection.Controls.Count - 1).Controls.Item(0)
            Dim item As String
            item = CType(ctr1.FindControl("txtITEMS"), TextBox).Text
            ' An item typed in the entry row but not yet added is committed by building the same
            ' command event the row's add button would raise and calling the handler directly. The
            ' handler sets ViewState("Added") to "Y" only on success.
            If item <> "" Then
                Dim btnsave As ImageButton
                btnsave = CType(ctr1.FindControl("imgAdd"), ImageButton)
                Dim arg As New CommandEventArgs(btnsave.CommandName, btnsave.CommandArgument)
                Dim cmd As New RepeaterCommandEventArgs(rptItemSelection.Controls(rptItemSelection.Controls.Count - 1), btnsave, arg)
                rptItemSelection_ItemCommand(btnsave, cmd)
                If ViewState("Added") <> "Y" Then Exit Sub

            End If
            Dim flag As Boolean
            flag = ValidateProcessStart()
            If flag Then Exit Sub
            ctr1 = Nothing

            Dim chgtyp As New HtmlInputText
            ' The duplication check runs only when the batch number differs from hdnbatchno. That
            ' field holds the batch loaded with a stored document and is empty for a new one, so
            ' an unchanged stored batch does not count against itself.
            If Trim(txtBatchNo.Value) <> Trim(hdnbatchno.Value) Then
                chgtyp.Value = txtBatchNo.Value
                ' Apostrophes are removed before the duplication check, and the cleaned value is
                ' the one saved.
                chgtyp.Value = chgtyp.Value.Replace("'", "")
                Dim BatchObj As New CssdBLL
                Dim batchcount As Integer = BatchObj.ConfirmSterilizeBatchDuplication(Trim(chgtyp.Value))
                If batchcount > 0 Then
                    gn.RunScript(Me, "ShowError('Warning','Batch duplication')", False)
                    Exit Sub
                End If
            Else
                chgtyp.Value = txtBatchNo.Value
            End If

            ' With hdnGracePeriod at 0 the expiry must be today or later. With 2 it must be at
            ' least two days from today.
            Dim graceperiod As Date = Now.Date.AddDays(Val(Trim(hdnGracePeriod.Value)))
            If txtExpiryDate.Value <> "" Then
                If gn.ConvertToDate(txtExpiryDate.Value, dtexdate, "dd/MM/yyyy") = False Then Throw New Exception("Invalid Transaction Date")
                If dtexdate < graceperiod Then
                    gn.RunScript(Me, "ShowError('Warning','Invalid expiry date')", False)
                    Exit Sub
                End If
            End If

            ' The real start time must match "dd/MM/yyyy hh:mm tt". Page_Load and
            ' ListGridViewforSearch write it in that format.
            If txtrealstartTime.Value <> "" Then
                If gn.ConvertToDate(txtrealstartTime.Value.Trim, dtstrtdTime, "dd/MM/yyyy hh:mm tt") = False Then Throw New Exception("Invalid Transaction Date")
            End If

            '1) Create the transaction
            Dim objTransaction As New CSSDstartEndProcessDto
            Dim objTransactionDtls As New List(Of CSSDstartEndProcessDtoDetails)
            Dim docBll As New CssdBLL
            Dim dt As New DataTable
            Dim b_result = False
            ' Val drops the padding of the document number, so "00042" becomes 42.
            objTransaction.serialHdr = Val(txtDocNo.Value)
            objTransaction.StartTime = st_dateTime
            objTransaction.EndTime = en_dateTime
            objTransaction.ProcessedBy = txtProcessedByHideList.Value
            objTransaction.MachineCode = txtStrlznMchnHideList.Value
            objTransaction.User = Session("UserCode")
            objTransaction.sterilizationbatch = chgtyp.Value.Trim

            If txtExpiryDate.Value <> "" Then
                objTransaction.expirydate = dtexdate
            Else
                objTransaction.expirydate = Nothing
            End If

            If txtrealstartTime.Value <> "" Then
                objTransaction.RealStartTime = dtstrtdTime
            Else
                objTransaction.RealStartTime = Nothing
            End If

            ' The appointment number is set only when it is numeric and above zero. Otherwise that
            ' property is left at its default.
            If Val(hdnAppointmentNo.Value) > 0 Then
                objTransaction.AppointMentNo = hdnAppointmentNo.Value
            End If

            ' Pressure is passed as text. The other readings go through Val, so blank or
            ' non-numeric inputs become 0.
            objTransaction.pressure = txtStPressure.Value
            objTransaction.prevaccum = Val(txtPreVaccum.Value)
            objTransaction.lastvaccum = Val(txtLastVaccum.Value)
            objTransaction.Strtemp = Val(txtStTemp.Value)
            objTransaction.exuast = Val(txtExuast.Value)
            objTransaction.Strtime = Val(txtStTime.Value)
            objTransaction.humidity = Val(txthumidity.Value)




            '2) Create transaction details

            With rptItemSelection
                ' The item count is checked only after the header has been built. A document with
                ' no item lines is never sent to the save call.
                If .Items.Count <= 0 Then
                    RunScript("ShowError('Warning','Atleast one item required to save');")
                    Exit Sub
                End If
                ' Each repeater row becomes one detail line, linked to the header by the same
                ' serial number and taking code, batch and quantity from the row's hidden fields.
                For i As Integer = 0 To rptItemSelection.Items.Count - 1
                    Dim objTransactionDtl As New CSSDstartEndProcessDtoDetails
                    objTransactionDtl.serialDtl = objTransaction.serialHdr
                    objTransactionDtl.Item = CType(.Items(i).FindControl("hidItemCode"), HtmlInputHidden).Value
                    objTransactionDtl.Batch = CType(.Items(i).FindControl("hidBatchCode"), HtmlInputHidden).Value
                    objTransactionDtl.Quantity = CType(.Items(i).FindControl("hidQty"), HtmlInputHidden).Value

                    objTransactionDtls.Add(objTransactionDtl)
                Next
            End With

            objTransaction.ItemList = objTransactionDtls


            ' 4. Save
            If rptItemSelection.Items.Count > 0 Then
                ' The button is disabled on the client while the save runs. The Finally block
                ' registers a script that enables it again on every path.
                RunScript("$('#cmdSave').attr('disabled', 'disabled');")
                b_result = docBll.SaveCSSDprocessStart(objTransaction)
            Else
                b_result = False
                RunScript("ShowError('Warning','No Data to Save.');")
            End If



            If b_result = True Then
                RunScript("ShowError('Info','Data saved successfully');")
                ' On success the parent window reloads its view and the page is closed.
                RunScript("window.parent.LoadView();")
                RunScript("$('#DivRightCloseButton').click();")

            Else
                RunScript("ShowError('Warning','Sorry, Unable to save...Something went wrong ');")
                RunScript("$('#cmdSave').removeAttr('disabled');")
            End If


        Catch ex As Exception
            ' The message is encoded so quotes or line breaks in it cannot end the JavaScript
            ' string early.
            RunScript("ShowError('Warning','" + HttpUtility.JavaScriptStringEncode(ex.Message) + "');")
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        Finally
            RunScript("$('#cmdSave').removeAttr('disabled');")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when any base field is empty. Every check runs, so several warnings can show at
    ''' once, and focus ends on the last empty field. On an exception it logs and returns the
    ''' default False.
    ''' </summary>
    Function ValidateProcessStart() As Boolean

        Try
            Dim isErrorOccured As Boolean = False
            If txtStrlznMchn.Value = "" Then
                RunScript("ShowError('Warning','Machine name cannot be blank');")
                txtStrlznMchn.Focus()
                isErrorOccured = True
            End If
            If txtDate.Value = "" Then
                RunScript("ShowError('Warning','Schedule Date cannot be blank');")
                txtDate.Focus()
                isErrorOccured = True
            End If

            If txtTimeSlot.Value = "" Then
                RunScript("ShowError('Warning','Time slot cannot be blank');")
                txtTimeSlot.Focus()
                isErrorOccured = True
            End If
            ' Processed By is checked through the hidden code field, so typed text with no chosen
            ' entry still counts as blank.
            If txtProcessedByHideList.Value.Trim = "" Then
                RunScript("ShowError('Warning','Processed By cannot be blank');")
                txtProcessedBy.Focus()
                isErrorOccured = True
            End If


            Return isErrorOccured
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Function

    ''' <summary>
    ''' Goes back from the search panel to the entry panel and locks the base fields.
    ''' </summary>
    Protected Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        DataEntryVisible()
        setBaseControlsDisabled()

    End Sub
    Protected Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Try

            fillGrid()
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Switches to the search panel and lists documents using the current search filters.
    ''' </summary>
    Protected Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        SearchVisible()
        Try
            SearchVisible()
            fillGrid()
            txtStrlznMchnSearch.Focus()
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' A GridView with its data bound by hand needs the new page index set and the data bound again
    ''' to show the chosen page.
    ''' </summary>
    Protected Sub grdList_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grdList.PageIndexChanging
        Try
            grdList.PageIndex = e.NewPageIndex
            fillGrid()
        Catch ex As Exception
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Lists stored process-start documents for the search filters through CssdBLL.GetSearchGrid
    ''' with the "ProcessStart" type. The search date is parsed as dd/MM/yyyy, and an invalid date
    ''' throws, which shows the message as a warning. If no date was entered, dtsearch keeps its
    ''' default value. An empty result binds Nothing, so the grid is cleared and a warning is shown.
    ''' </summary>
    Sub fillGrid(Optional ByVal numLength As Integer = 5)
        Try
            Dim bll As New CssdBLL
            Dim dt As New DataTable
            Dim gf As New GenFunction
            Dim dtsearch As Date
            Dim timeduration As String = ""
            Dim starttime As String = ""
            If txtDateSearch.Value <> "" Then
                If gf.ConvertToDate(txtDateSearch.Value, dtsearch, "dd/MM/yyyy") = False Then Throw New Exception("Invalid Transaction Date")
                If txtTimeSlotSearch.Value <> "" Then
                    Dim dts As String = String.Format("{0} {1}", txtDateSearch.Value, txtTimeSlotSearch.Value)
                    Dim dtFInfo As IFormatProvider = CultureInfo.CreateSpecificCulture("en-GB").DateTimeFormat
                    Dim st_dateTime As Date = Convert.ToDateTime(dts, dtFInfo)
                    Dim en_dateTime As DateTime = st_dateTime.AddMinutes(Val(hidTxtDuration.Value))
                    Dim timeSlots As TimeSpan = en_dateTime - st_dateTime
                    Dim tSlots As Integer = CInt(timeSlots.TotalMinutes)

                End If
            End If
            dt = bll.GetSearchGrid(Val(txtDocNoSearch.Value), txtStrlznMchnSearch.Value.Trim, dtsearch, txtTimeSlotSearch.Value, Val(txtDurationSearch.Value), txtProcessedBySearch.Value, "ProcessStart", "")
            If dt.Rows.Count > 0 Then
                grdList.DataSource = dt
                grdList.DataBind()
            Else
                grdList.DataSource = Nothing
                grdList.DataBind()
                RunScript("ShowError('Warning','No data exists');")
            End If
            ' The date picker setup is registered again because the response replaces the page's
            ' inputs.
            gf.RunScript(Me, "Drawpicker();", True)

        Catch ex As Exception
            RunScript("ShowError('Warning','" + HttpUtility.JavaScriptStringEncode(ex.Message) + "');")
            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' EditItem loads the chosen document into the entry panel in view mode: hdnforedit holds the
    ''' document number, the save button is off and the edit buttons are hidden. DeleteItem only
    ''' shows a client confirmation that names the document number.
    ''' </summary>
    Protected Sub grdList_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grdList.RowCommand
        Dim gn As New GenFunction
        Try
            Select Case e.CommandName
                Case "EditItem"
                    ListGridViewforSearch(e.CommandArgument)
                    Session.Add("statusBaseControl", "disabled")
                    hdnforedit.Value = e.CommandArgument
                    visibledit()
                    cmdSave.Enabled = False
                    btnClose.Visible = True
                Case "DeleteItem"
                    Dim message As String = ""
                    message = "Doc No. - <b>" + e.CommandArgument.ToString + "</b> will be deleted. Are you sure want to continue?<br/><br/>"
                    RunScript("Confirmation('" + message + "');")
            End Select
            gn.RunScript(Me, "Drawpicker();", True)
        Catch ex As Exception
            gn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads one stored document by number. The header table fills the base fields, batch, expiry
    ''' and cycle readings, and the detail table fills the item repeater. A number whose value is
    ''' not above zero loads nothing, yet the entry panel is still shown.
    ''' </summary>
    Sub ListGridViewforSearch(ByVal DocNumSearch As String)

        Try
            Dim bll As New CssdBLL
            Dim dt_header As New DataTable
            Dim dt As New DataTable

            If Val(DocNumSearch) > 0 Then
                Dim gf As New GenFunction
                gf.RunScript(Me, "Drawpicker();", True)
                dt_header = bll.GetHeaderSearchResult(Val(DocNumSearch), "CSSDprocessStartHDR")
                dt = bll.GetHeaderSearchResult(Val(DocNumSearch), "CSSDprocessStartDTL")
                If dt_header.Rows.Count > 0 Then
                    txtStrlznMchn.Value = dt_header.Rows(0)("Machine")
                    txtStrlznMchnActiveList.Value = dt_header.Rows(0)("Machine")
                    txtStrlznMchnHideList.Value = dt_header.Rows(0)("Mcode")
                    txtDate.Value = Format(dt_header.Rows(0)("ScheduledDate"), "dd/MM/yyyy")
                    txtTimeSlot.Value = dt_header.Rows(0)("TimeSlot")
                    hidTxtDuration.Value = dt_header.Rows(0)("Duration")
                    txtProcessedBy.Value = dt_header.Rows(0)("ProcessedBy")
                    txtProcessedByActiveList.Value = dt_header.Rows(0)("ProcessedBy")
                    txtProcessedByHideList.Value = dt_header.Rows(0)("PBYcode")
                    ' The serial is padded and cut to 5 characters, the same width initializeDatas
                    ' uses. A serial of 42 shows as "00042".
                    txtDocNo.Value = Right("000000000" + dt_header.Rows(0)("Serial").ToString, 5)

                    If Not IsDBNull(dt_header.Rows(0)("STC_BATCHNO")) Then
                        txtBatchNo.Value = dt_header.Rows(0)("STC_BATCHNO")
                        ' hdnbatchno keeps the stored batch number so cmdSave_Click can skip the
                        ' duplication check when it is unchanged.
                        hdnbatchno.Value = Trim(dt_header.Rows(0)("STC_BATCHNO"))
                    Else
                        txtBatchNo.Value = ""
                        hdnbatchno.Value = ""
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("STD_EXPIRYDATE")) Then
                        txtExpiryDate.Value = dt_header.Rows(0)("STD_EXPIRYDATE")
                        hdnexpdate.Value = Trim(dt_header.Rows(0)("STD_EXPIRYDATE"))
                    Else
                        txtExpiryDate.Value = ""
                        hdnexpdate.Value = ""
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("STD_REALSTARTTIME")) Then
                        txtrealstartTime.Value = Format(dt_header.Rows(0)("STD_REALSTARTTIME"), "dd/MM/yyyy hh:mm tt")
                    Else
                        ' With no real start time stored, the scheduled date is shown in its place
                        ' in the same format.
                        txtrealstartTime.Value = Format(dt_header.Rows(0)("ScheduledDate"), "dd/MM/yyyy hh:mm tt")
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("STN_PREVACCUM")) Then
                        ' The last two characters of the value's text are compared with 0. A value
                        ' shown as "37.00" ends in "00" and is rounded to 37, while "37.25" is
                        ' kept as it is. The same rule is used for each reading below.
                        If Right(dt_header.Rows(0)("STN_PREVACCUM"), 2) = 0 Then
                            txtPreVaccum.Value = Math.Round(dt_header.Rows(0)("STN_PREVACCUM"))
                        Else
                            txtPreVaccum.Value = CStr(dt_header.Rows(0)("STN_PREVACCUM"))
                        End If


                    Else
                        txtPreVaccum.Value = ""
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("STN_LASTVACCUM")) Then
                        If Right(dt_header.Rows(0)("STN_LASTVACCUM"), 2) = 0 Then
                            txtLastVaccum.Value = Math.Round(dt_header.Rows(0)("STN_LASTVACCUM"))
                        Else
                            txtLastVaccum.Value = CStr(dt_header.Rows(0)("STN_LASTVACCUM"))
                        End If
                    Else
                        txtLastVaccum.Value = ""
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("CSN_HUMIDITY")) Then
                        If Right(dt_header.Rows(0)("CSN_HUMIDITY"), 2) = 0 Then
                            txthumidity.Value = Math.Round(dt_header.Rows(0)("CSN_HUMIDITY"))
                        Else
                            txthumidity.Value = CStr(dt_header.Rows(0)("CSN_HUMIDITY"))
                        End If
                    Else
                        txthumidity.Value = ""
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("STN_EXUAST")) Then
                        If Right(dt_header.Rows(0)("STN_EXUAST"), 2) = 0 Then
                            txtExuast.Value = Math.Round(dt_header.Rows(0)("STN_EXUAST"))
                        Else
                            txtExuast.Value = CStr(dt_header.Rows(0)("STN_EXUAST"))
                        End If
                    Else
                        txtExuast.Value = ""
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("STC_STERILPRESSURE")) Then
                        txtStPressure.Value = CStr(dt_header.Rows(0)("STC_STERILPRESSURE"))
                    Else
                        ' A missing pressure is shown as "0 / 0", not as blank like the other
                        ' readings.
                        txtStPressure.Value = "0 / 0"
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("STN_STERILTEMP")) Then
                        If Right(dt_header.Rows(0)("STN_STERILTEMP"), 2) = 0 Then
                            txtStTemp.Value = Math.Round(dt_header.Rows(0)("STN_STERILTEMP"))
                        Else
                            txtStTemp.Value = CStr(dt_header.Rows(0)("STN_STERILTEMP"))
                        End If
                    Else
                        txtStTemp.Value = ""
                    End If

                    If Not IsDBNull(dt_header.Rows(0)("STN_STERILTIME")) Then
                        If Right(dt_header.Rows(0)("STN_STERILTIME"), 2) = 0 Then
                            txtStTime.Value = Math.Round(dt_header.Rows(0)("STN_STERILTIME"))
                        Else
                            txtStTime.Value = CStr(dt_header.Rows(0)("STN_STERILTIME"))
                        End If
                    Else
                        txtStTime.Value = ""
                    End If

                    ' A loaded document has its base fields locked. The ViewState flag keeps them
                    ' locked on the item postbacks that follow.
                    setBaseControlsDisabled()
                End If
            End If

            If dt.Rows.Count > 0 Then
                ' The empty SAVED column marks these rows as stored. In
                ' rptItemSelection_ItemCommand, deleting such a row also asks for confirmation and
                ' sets up btndelete_Click.
                dt.Columns.Add("SAVED")
                rptItemSelection.DataSource = dt
                rptItemSelection.DataBind()
            End If

            DataEntryVisible()
        Catch ex As Exception

            Dim gf As New GenFunction
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Unload
        RunScript("showError('Info','In Page Load Process Start');", True)
    End Sub

    ''' <summary>
    ''' Deletes one stored item line, identified by document number, item code and batch, but only
    ''' when hdncancel holds "Y". The item grid is cleared after a successful delete.
    ''' </summary>
    Protected Sub btndelete_Click(sender As Object, e As EventArgs) Handles btndelete.Click
        Dim objTransaction As New CSSDstartEndProcessDto
        Dim objTransactionDtls As New List(Of CSSDstartEndProcessDtoDetails)
        Dim docBll As New CssdBLL
        Dim gf As New GenFunction()
        Dim dt As New DataTable
        Dim b_result As Boolean = False
        Try
            If hdncancel.Value = "Y" Then
                With rptItemSelection
                    objTransaction.serialHdr = Val(txtDocNo.Value)
                    Dim objTransactionDtl As New CSSDstartEndProcessDtoDetails
                    objTransactionDtl.serialDtl = txtDocNo.Value.Trim
                    objTransactionDtl.Item = hdnitcode.Value.Trim
                    objTransactionDtl.Batch = hdnbatchcode.Value.Trim
                    objTransactionDtls.Add(objTransactionDtl)
                End With
                objTransaction.ItemList = objTransactionDtls

                b_result = docBll.deleteprocessStartItem(objTransaction)
                If b_result Then
                    gf.RunScript(Me, "ShowError('Info','Deleted Successfully ');", True)
                    visibledit()
                    rptItemSelection.DataSource = New DataTable
                    rptItemSelection.DataBind()
                Else
                    RunScript("ShowError('Warning','Sorry, Unable to save...Something went wrong ');")
                End If
            End If
            ' The document is reloaded whether or not the delete ran, so the repeater again
            ' matches what is stored. That includes a row dropped from the list by DeleteRow whose
            ' deletion was not carried out.
            ListGridViewforSearch(hdnforedit.Value)
            visibledit()
        Catch ex As Exception
            RunScript("ShowError('Warning','" + HttpUtility.JavaScriptStringEncode(ex.Message) + "');")
            gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Hides every row's edit button. It must be called again after each DataBind, because binding
    ''' creates new row controls.
    ''' </summary>
    Private Sub visibledit()
        For Each item As RepeaterItem In rptItemSelection.Items
            CType(item.FindControl("imgEdit"), ImageButton).Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Empties every search filter, including the hidden list fields behind the lookups, then runs
    ''' the search again so the grid shows the unfiltered list.
    ''' </summary>
    Protected Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        txtStrlznMchnSearch.Value = ""
        txtStrlznMchnActiveListSearch.Value = ""
        txtStrlznMchnHideListSearch.Value = ""
        txtDateSearch.Value = ""
        txtTimeSlotSearch.Value = ""
        txtDurationSearch.Value = ""
        txtProcessedBySearch.Value = ""
        txtProcessedByActiveListSearch.Value = ""
        txtProcessedByHideListSearch.Value = ""
        txtDocNoSearch.Value = ""
        btnSearch_Click(Nothing, Nothing)
    End Sub
End Class

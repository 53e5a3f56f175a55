Imports System.Configuration
Imports Cylaza.Sysatro.CAS.Domain
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Storage of the sterilizer runs in PostgreSQL (schema in App_Data/cssd.sql, connection string
    ''' "CSSD" in Web.config). Every value goes in as a parameter @p0, @p1, ... in the order given.
    ''' </summary>
    Public Class CssdBLL
        ' Duration is the minutes from start to end; the time slot is the start time as hh:mm AM.
        Private Const DurationSql As String = "(EXTRACT(EPOCH FROM h.end_time - h.start_time) / 60)::integer"
        ''' <summary>
        ''' Both fragments read h.start_time and h.end_time, so they only work in queries that alias
        ''' process_start_hdr as h. A run from 09:30 to 10:15 gives 2700 epoch seconds, and 2700 /
        ''' 60 = 45 for the duration. Its slot text is "09:30 AM". The search filters compare
        ''' against these same expressions, so changing one here changes what the filters match.
        ''' </summary>
        Private Const TimeSlotSql As String = "to_char(h.start_time, 'HH12:MI AM')"

        ''' <summary>
        ''' Returns a connection that is already open. The caller owns it and must dispose it, as
        ''' every caller here does with Using.
        ''' </summary>
        Private Shared Function Connect() As NpgsqlConnection
            Dim conn As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CSSD").ConnectionString)
            conn.Open()
            Return conn
        End Function

        Private Shared Function Command(ByVal conn As NpgsqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' Runs one query on its own connection and returns all rows. The connection is closed when
        ''' the Using block ends, before the table is returned, so the DataTable keeps no link to
        ''' the database.
        ''' </summary>
        Private Shared Function Fill(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using conn As NpgsqlConnection = Connect()
                Call New NpgsqlDataAdapter(Command(conn, sql, values)).Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' The highest stored document number plus one, zero-padded to noOfDigits digits.
        ''' </summary>
        Public Function NextDocNo(ByVal noOfDigits As Integer) As String
            ' MAX over an empty table is NULL, so COALESCE makes the first number 1. With a
            ' highest serial of 41 and noOfDigits 5 the result is "00042". PadLeft never shortens,
            ' so 123456 with 5 digits stays "123456". Nothing is reserved here; a number is only
            ' taken when a save stores it.
            Dim dt As DataTable = Fill("SELECT COALESCE(MAX(serial), 0) + 1 FROM process_start_hdr")
            Return CStr(dt.Rows(0)(0)).PadLeft(noOfDigits, "0"c)
        End Function

        ''' <summary>
        ''' The stored documents that match every filter given; 0, "" or Date.MinValue matches any.
        ''' </summary>
        Public Function GetSearchGrid(ByVal docNo As Integer, ByVal machine As String, ByVal scheduledDate As Date, ByVal timeSlot As String,
                                      ByVal duration As Integer, ByVal processedBy As String, ByVal process As String, ByVal other As String) As DataTable
            ' Each filter is written as "sentinel OR condition", so 0, "" or a NULL date switches
            ' it off; Date.MinValue is turned into Nothing so that @p2 is NULL. Machine and
            ' operator names match as case-insensitive substrings (ILIKE), while slot and duration
            ' must equal the computed text and minutes, e.g. "11:05 PM" and 37. A text filter
            ' passed as Nothing makes its whole condition NULL and drops every row. ItemTypes
            ' counts distinct item codes and TotalItems sums quantities: lines of 5 and 10 of two
            ' items give 2 and 15.
            Return Fill("SELECT h.serial AS ""Serail"", m.mname AS ""Machine"", h.start_time AS ""ScheduledDate"", " & TimeSlotSql & " AS ""TimeSlot"", " &
                        DurationSql & " AS ""Duration"", o.oname AS ""ProcessedBy"", " &
                        "(SELECT COUNT(DISTINCT d.icode) FROM process_start_dtl d WHERE d.serial = h.serial) AS ""ItemTypes"", " &
                        "(SELECT COALESCE(SUM(d.qty), 0) FROM process_start_dtl d WHERE d.serial = h.serial) AS ""TotalItems"" " &
                        "FROM process_start_hdr h LEFT JOIN machine m ON m.mcode = h.mcode LEFT JOIN operator o ON o.ocode = h.ocode " &
                        "WHERE (@p0 = 0 OR h.serial = @p0) AND (@p1 = '' OR m.mname ILIKE '%' || @p1 || '%') " &
                        "AND (@p2::date IS NULL OR h.start_time::date = @p2::date) AND (@p3 = '' OR " & TimeSlotSql & " = @p3) " &
                        "AND (@p4 = 0 OR " & DurationSql & " = @p4) AND (@p5 = '' OR o.oname ILIKE '%' || @p5 || '%') " &
                        "ORDER BY h.serial DESC",
                        docNo, machine, If(scheduledDate = Date.MinValue, Nothing, CObj(scheduledDate)), timeSlot, duration, processedBy)
        End Function

        ''' <summary>
        ''' The header ("CSSDprocessStartHDR") or the item lines ("CSSDprocessStartDTL") of a document.
        ''' </summary>
        Public Function GetHeaderSearchResult(ByVal serial As Integer, ByVal result As String) As DataTable
            ' Any result text other than exactly "CSSDprocessStartHDR" falls through to the
            ' item-line query.
            If result = "CSSDprocessStartHDR" Then
                ' Returns one row for an existing serial and none otherwise. The LEFT JOINs keep
                ' the header even when its machine or operator code has no row, leaving those
                ' names NULL. The expiry comes back as dd/MM/yyyy text, not as a date.
                Return Fill("SELECT m.mname AS ""Machine"", h.mcode AS ""Mcode"", h.start_time AS ""ScheduledDate"", " & TimeSlotSql & " AS ""TimeSlot"", " &
                            DurationSql & " AS ""Duration"", o.oname AS ""ProcessedBy"", h.ocode AS ""PBYcode"", h.serial AS ""Serial"", " &
                            "h.stc_batchno, to_char(h.std_expirydate, 'DD/MM/YYYY') AS std_expirydate, h.std_realstarttime, h.stn_prevaccum, " &
                            "h.stn_lastvaccum, h.csn_humidity, h.stn_exuast, h.stc_sterilpressure, h.stn_steriltemp, h.stn_steriltime " &
                            "FROM process_start_hdr h LEFT JOIN machine m ON m.mcode = h.mcode LEFT JOIN operator o ON o.ocode = h.ocode " &
                            "WHERE h.serial = @p0", serial)
            End If
            Return Fill("SELECT ROW_NUMBER() OVER (ORDER BY d.id) AS ""SLno"", d.icode AS ""ItemCode"", i.iname AS ""ItemName"", d.batch AS ""Batch"", " &
                        "to_char(b.expdate, 'DD/MM/YYYY') AS ""ExpDate"", b.stock AS ""BQty"", d.qty AS ""Qty"" " &
                        "FROM process_start_dtl d LEFT JOIN item i ON i.icode = d.icode LEFT JOIN item_batch b ON b.icode = d.icode AND b.batch = d.batch " &
                        "WHERE d.serial = @p0 ORDER BY d.id", serial)
        End Function

        ''' <summary>
        ''' The operators ("operator"), items ("item") or batches of itemCode ("batch") whose name contains
        ''' the text: code and name, for batches also expiry (dd/MM/yyyy) and stock.
        ''' </summary>
        Public Function GetLookup(ByVal kind As String, ByVal text As String, ByVal itemCode As String) As DataTable
            ' Any kind other than "operator" or "item", including Nothing, runs the batch query. A
            ' Nothing text becomes NULL, and '%' || NULL || '%' is NULL, so then no row matches.
            Select Case kind
                Case "operator"
                    Return Fill("SELECT ocode AS code, oname AS name FROM operator WHERE oname ILIKE '%' || @p0 || '%' ORDER BY oname", text)
                Case "item"
                    Return Fill("SELECT icode AS code, iname AS name FROM item WHERE iname ILIKE '%' || @p0 || '%' ORDER BY iname", text)
                Case Else
                    ' The text fills @p0 and the item code fills @p1, so the arguments must stay
                    ' in the order text, itemCode. Batches of other items are excluded. The rest
                    ' are sorted by expiry, earliest first: AF-2026-01 (30/06/2027) comes before
                    ' AF-2026-02 (31/12/2027).
                    Return Fill("SELECT batch AS code, batch AS name, to_char(expdate, 'DD/MM/YYYY') AS expiry, stock FROM item_batch " &
                                "WHERE icode = @p1 AND batch ILIKE '%' || @p0 || '%' ORDER BY expdate", text, itemCode)
            End Select
        End Function

        ''' <summary>
        ''' How many stored documents carry this sterilization batch.
        ''' </summary>
        Public Function ConfirmSterilizeBatchDuplication(ByVal batch As String) As Integer
            ' Compares the batch text exactly with =, so case matters. COUNT returns a 64-bit
            ' number, which CInt narrows to Integer.
            Return CInt(Fill("SELECT COUNT(*) FROM process_start_hdr WHERE stc_batchno = @p0", batch).Rows(0)(0))
        End Function

        ''' <summary>
        ''' Stores header and lines in one transaction. A stored document number is updated and its
        ''' lines replaced by the list given. False, logged, when nothing could be stored.
        ''' </summary>
        Public Function SaveCSSDprocessStart(ByVal dto As CSSDstartEndProcessDto) As Boolean
            ' Every exception inside ends in the Catch below, including one from Connect when the
            ' database cannot be reached. Callers therefore see a failure only as a False result
            ' plus a log line.
            Try
                ' The transaction is disposed before the connection, and disposing one that was
                ' never committed rolls it back. A failing line insert therefore also undoes the
                ' header upsert and the line deletion.
                Using conn As NpgsqlConnection = Connect(), tran As NpgsqlTransaction = conn.BeginTransaction()
                    ' The seventeen values follow the column list, from serial as @p0 to humidity
                    ' as @p16, with ProcessedBy filling ocode. ON CONFLICT (serial) turns saving
                    ' an already stored number into an update of every column but serial, so a
                    ' document is never stored twice. Nothing in expirydate or RealStartTime
                    ' stores NULL.
                    Command(conn, "INSERT INTO process_start_hdr (serial, mcode, start_time, end_time, ocode, user_code, stc_batchno, std_expirydate, " &
                            "std_realstarttime, appointment_no, stc_sterilpressure, stn_prevaccum, stn_lastvaccum, stn_steriltemp, stn_exuast, " &
                            "stn_steriltime, csn_humidity) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16) " &
                            "ON CONFLICT (serial) DO UPDATE SET mcode = EXCLUDED.mcode, start_time = EXCLUDED.start_time, end_time = EXCLUDED.end_time, " &
                            "ocode = EXCLUDED.ocode, user_code = EXCLUDED.user_code, stc_batchno = EXCLUDED.stc_batchno, std_expirydate = EXCLUDED.std_expirydate, " &
                            "std_realstarttime = EXCLUDED.std_realstarttime, appointment_no = EXCLUDED.appointment_no, stc_sterilpressure = EXCLUDED.stc_sterilpressure, " &
                            "stn_prevaccum = EXCLUDED.stn_prevaccum, stn_lastvaccum = EXCLUDED.stn_lastvaccum, stn_steriltemp = EXCLUDED.stn_steriltemp, " &
                            "stn_exuast = EXCLUDED.stn_exuast, stn_steriltime = EXCLUDED.stn_steriltime, csn_humidity = EXCLUDED.csn_humidity",
                            dto.serialHdr, dto.MachineCode, dto.StartTime, dto.EndTime, dto.ProcessedBy, dto.User, dto.sterilizationbatch, dto.expirydate,
                            dto.RealStartTime, dto.AppointMentNo, dto.pressure, dto.prevaccum, dto.lastvaccum, dto.Strtemp, dto.exuast, dto.Strtime,
                            dto.humidity).ExecuteNonQuery()
                    ' Removing all lines of the serial before inserting makes the given list the
                    ' complete set, so lines dropped on the page also disappear from storage. An
                    ' empty ItemList leaves the header with no lines.
                    Command(conn, "DELETE FROM process_start_dtl WHERE serial = @p0", dto.serialHdr).ExecuteNonQuery()
                    ' Each line is inserted with its own serialDtl value, one command per line, in
                    ' list order.
                    For Each line As CSSDstartEndProcessDtoDetails In dto.ItemList
                        Command(conn, "INSERT INTO process_start_dtl (serial, icode, batch, qty) VALUES (@p0, @p1, @p2, @p3)",
                                line.serialDtl, line.Item, line.Batch, line.Quantity).ExecuteNonQuery()
                    Next
                    ' Only reached when every statement before it succeeded.
                    tran.Commit()
                End Using
                Return True
            Catch ex As Exception
                ' Logs the method name, here SaveCSSDprocessStart, and the exception message
                ' through GenFunction with an empty form and user. The exception is not rethrown.
                Dim gf As New GenFunction
                gf.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message, ex, "", "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Deletes the stored line (document, item, batch) of dto.ItemList(0); True when one was deleted.
        ''' </summary>
        Public Function deleteprocessStartItem(ByVal dto As CSSDstartEndProcessDto) As Boolean
            ' Only the first line of dto.ItemList is used, so the list must hold at least one
            ' line. This method has no Try, so database errors reach the caller.
            Dim line As CSSDstartEndProcessDtoDetails = dto.ItemList(0)
            Using conn As NpgsqlConnection = Connect()
                ' The row is found by serial, item code and batch together. The result is True
                ' when at least one row was deleted and False when none matched. Returning inside
                ' Using still closes the connection.
                Return Command(conn, "DELETE FROM process_start_dtl WHERE serial = @p0 AND icode = @p1 AND batch = @p2",
                               line.serialDtl, line.Item, line.Batch).ExecuteNonQuery() > 0
            End Using
        End Function
    End Class
End Namespace

' The rules and branches that the buttons and the helper calls rest on.

Public Class RuleTests
    <Fact>
    Sub Run123CountsEachTablesColumnAndLeavesPodataOut()
        ' ResetForm1 clears the form's default instance, so Main() below yields a new Form1 with
        ' empty list views.
        ResetForm1()
        ' A row without a PO number is not counted; podata has rows, so counting it would add an item.
        Exec("INSERT INTO dbo.powerbidata (status) VALUES (@p0)", "tb-run123")
        Exec("INSERT INTO dbo.podata (po_nbr) VALUES (@p0)", "tb-run123")
        ' A podata entry at the top of ListView1 gives Run123 a table that the assertion below
        ' must not see counted.
        Main().ListView1.Items.Insert(0, New ListViewItem({"ssis_podata", "append_podata", "podata", "podata"}))
        Try
            Run123()
            ' ListView3 must hold one item per table in Counted, in that order, each text being
            ' that table's row count at the time of the assertion.
            Assert.Equal(Counted.Select(Function(t) CountOf(t).ToString()), Main().ListView3.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

            ' A table that is not there stops the count with its error, instead of a silent gap.
            Dim run = Within(10, Sub()
                                     ' This Main() is the Form1 of Within's thread, so the missing
                                     ' table is added to that thread's form, not the one checked
                                     ' above.
                                     Main().ListView1.Items.Insert(0, New ListViewItem({"ssis_gone", "append_gone", "tb_gone", "tb_gone"}))
                                     Run123()
                                 End Sub)
            ' Ended is False only when Join timed out, that is, Run123 was still running after ten
            ' seconds.
            Assert.True(run.Ended, "Run123 did not return")
            ' Thrown is Nothing when Run123 returned without error, and Contains then fails on the
            ' missing message, so a silent return fails the test.
            Assert.Contains("tb_gone", run.Thrown?.Message)
        Finally
            ' Both marker rows are removed even when an assertion failed, so the tables are left
            ' as they were.
            Exec("DELETE FROM dbo.powerbidata WHERE status = @p0", "tb-run123")
            Exec("DELETE FROM dbo.podata WHERE po_nbr = @p0", "tb-run123")
        End Try
    End Sub

    <Fact>
    Sub ErrorHandlerRetriesTheFailingStepAndTheChainGoesOn()
        ResetForm1()
        ' Step 3's procedure fails on its first call only (a sequence is not rolled back).
        Exec("CREATE SEQUENCE dbo.tb_fail_once")
        Exec("CREATE OR REPLACE PROCEDURE dbo.sp_delete_duplicates3() LANGUAGE plpgsql AS $$ BEGIN
                IF nextval('dbo.tb_fail_once') = 1 THEN RAISE EXCEPTION 'fails once'; END IF;
                DELETE FROM dbo.uat_powerbidata WHERE ctid NOT IN (SELECT min(ctid) FROM dbo.uat_powerbidata t GROUP BY t); END $$")
        ' Two identical rows: the procedure keeps the one with the smallest ctid, so exactly one
        ' must remain once the step has run.
        Exec("INSERT INTO dbo.uat_powerbidata (po_nbr) VALUES (@p0), (@p0)", "tb-retry")
        ' Duplicates in a second table show whether a later step of the chain ran after step 3 was
        ' retried.
        Exec("INSERT INTO dbo.unique_shipments_driverstatus (order_number) VALUES (@p0), (@p0)", "tb-retry")
        Try
            ExecStoredProc()
            ' last_value 2 means exactly two calls: the failing first one and the retry that
            ' succeeded.
            Assert.Equal(2, Scalar("SELECT last_value FROM dbo.tb_fail_once"))
            Assert.Equal(1, Scalar("SELECT count(*) FROM dbo.uat_powerbidata WHERE po_nbr = @p0", "tb-retry"))
            Assert.Equal(1, Scalar("SELECT count(*) FROM dbo.unique_shipments_driverstatus WHERE order_number = @p0", "tb-retry"))

            ' A step that keeps failing is tried four times in all; then the chain stops and mails.
            Exec("CREATE OR REPLACE PROCEDURE dbo.sp_delete_duplicates3() LANGUAGE plpgsql AS $$ BEGIN
                    PERFORM nextval('dbo.tb_fail_once'); RAISE EXCEPTION 'always fails'; END $$")
            ' A new duplicate, so a count of 2 afterwards shows the later step did not run this
            ' time.
            Exec("INSERT INTO dbo.unique_shipments_driverstatus (order_number) VALUES (@p0)", "tb-retry")
            Dim t = Now
            Assert.True(Within(20, AddressOf ExecStoredProc).Ended, "the chain retried without end")
            ' Starting from 2, four more calls (one try and three retries) bring last_value to 6.
            Assert.Equal(6, Scalar("SELECT last_value FROM dbo.tb_fail_once"))
            Assert.Equal(2, Scalar("SELECT count(*) FROM dbo.unique_shipments_driverstatus WHERE order_number = @p0", "tb-retry"))
            Assert.Contains(MailsSince(t), Function(m) m.Contains("upon executing stored proc! Restarting application."))
        Finally
            ' The path climbs four levels from the bin folder to the schema file that holds the
            ' procedure's usual definition.
            Dim schema = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/schema.sql"))
            ' Re-creating the procedure from the schema text, up to its first semicolon, keeps the
            ' always-failing body from outliving this test.
            Exec(Regex.Match(schema, "CREATE OR REPLACE PROCEDURE dbo\.sp_delete_duplicates3\(\)[^;]*;").Value)
            Exec("DROP SEQUENCE dbo.tb_fail_once")
            Exec("DELETE FROM dbo.uat_powerbidata WHERE po_nbr = @p0", "tb-retry")
            Exec("DELETE FROM dbo.unique_shipments_driverstatus WHERE order_number = @p0", "tb-retry")
        End Try
    End Sub

    <Fact>
    Sub ErrorMailsNameTheStageOfLabel16sCode()
        ResetForm1()
        ' Each pair maps a Label16 code to the stage name SendErrorEmail must put in its mail; for
        ' example, 13 must give "upon executing stored proc!".
        Dim stages = {("10", "checking timestamp"), ("11", "sending email notification"), ("12", "running diffs winscp"),
                      ("13", "executing stored proc"), ("14", "integrity check"), ("15", "running dtexec"),
                      ("16", "killing excel"), ("20", "Diff Backtrack")}
        For Each s In stages
            Dim t = Now
            Main().Label16.Text = s.Item1
            SendErrorEmail()
            ' MailsSince sorts by file name, and Last() takes the final one as the mail just sent.
            Assert.Contains($"upon {s.Item2}! Restarting application.", MailsSince(t).Last())
        Next
        Dim fullRefresh = {"Next Day Export", "Full Refresh Preparation", "Download CSV Files", "Truncate and Import",
                           "Append CSV Files", "Diffs Backtrack"}
        ' SendErrorEmail2 uses codes 1 to 6, each naming a Full Refresh stage; code 3, for
        ' instance, must read "Full Refresh - Download CSV Files".
        For code = 1 To 6
            Dim t = Now
            Main().Label16.Text = code.ToString()
            SendErrorEmail2()
            Assert.Contains($"upon Full Refresh - {fullRefresh(code - 1)}! Restarting application.", MailsSince(t).Last())
        Next
    End Sub

    ''' <summary>
    ''' True when pg_indexes lists the index under schema dbo; the count is 0 or 1 because index
    ''' names are unique within a schema.
    ''' </summary>
    Shared Function IndexExists() As Boolean
        Return Scalar("SELECT count(*) FROM pg_indexes WHERE schemaname = 'dbo' AND indexname = 'ix_powerbidata_status'") = 1
    End Function

    <Fact>
    Sub CheckIndexDropsOnlyAnExistingIndexAndCreateIndexMakesItAgain()
        ResetForm1()
        ' had records whether the index existed, so the finally block only drops an index that
        ' this test created.
        Dim had = IndexExists(), t = Now
        If Not had Then Exec("CREATE INDEX ix_powerbidata_status ON dbo.powerbidata (status, carrier_cd, carrier_name)")
        Try
            CheckIndex()
            Assert.False(IndexExists())
            ' A second CheckIndex with the index already gone must pass without error, which the
            ' Label16 and mail checks below confirm.
            CheckIndex()
            Assert.False(IndexExists())
            CreateIndex()
            Assert.True(IndexExists())
            Assert.Equal("", Main().Label16.Text)
            Assert.DoesNotContain(MailsSince(t), Function(m) m.Contains("Subject: Application Error"))
        Finally
            If Not had Then Exec("DROP INDEX IF EXISTS dbo.ix_powerbidata_status")
        End Try
    End Sub

    <Fact>
    Sub TruncateTableEmptiesPowerbidata()
        ResetForm1()
        ' The current rows are copied aside because TruncateTable empties the whole table, not
        ' only this test's rows.
        Exec("CREATE TABLE dbo.tb_powerbidata_kept AS SELECT * FROM dbo.powerbidata")
        Exec("INSERT INTO dbo.powerbidata (po_nbr) VALUES (@p0), (@p0)", "tb-truncate")
        Try
            TruncateTable()
            Assert.Equal(0, Scalar("SELECT count(*) FROM dbo.powerbidata"))
        Finally
            ' This only matters if TruncateTable failed and the marker rows are still there.
            Exec("DELETE FROM dbo.powerbidata WHERE po_nbr = @p0", "tb-truncate")
            ' Puts back the rows copied aside before the test.
            Exec("INSERT INTO dbo.powerbidata SELECT * FROM dbo.tb_powerbidata_kept")
            Exec("DROP TABLE dbo.tb_powerbidata_kept")
        End Try
    End Sub

    <Fact>
    Sub ValidateDateTimeForErrorTakesItsFourFormsOnly()
        ' Accepted texts are month-day-year with a one- or two-digit month and day, a four-digit
        ' year, a one- or two-digit 24-hour hour and two-digit minutes.
        Dim valid = {"12-5-2023 7:05", "12-05-2023 17:05", "1-25-2023 7:05", "1-5-2023 0:05"}
        ' Each rejected text breaks one rule: year first, slashes, an AM/PM suffix, a leading
        ' space, or month 13.
        Dim rejected = {"2023-01-05 7:05", "1/5/2023 7:05", "1-5-2023 7:05 PM", " 1-5-2023 7:05", "13-5-2023 7:05"}
        Assert.All(valid, Sub(s) Assert.True(ValidateDateTimeForError(s), s))
        Assert.All(rejected, Sub(s) Assert.False(ValidateDateTimeForError(s), s))
    End Sub

    <Fact>
    Sub Hash512IsTheBase64SHA512OfTheUtf8Text()
        ' printf 'P\xc3\xa4sswort' | openssl dgst -sha512 -binary | base64
        Assert.Equal("71ezASzjHhcufqVLoIplNj5bewE3WCU11w+KIGr+Ukscv//yOOjXZOz63r/wSvctpJNDXRgZL632IMbndTtGJQ==", Hash512("P" & ChrW(228) & "sswort"))
    End Sub

    <Fact>
    Sub CreateRandomSaltDraws100CharactersFromTheWholeAlphabet()
        ' 81 distinct characters: both letter cases, the ten digits and 19 symbols.
        Const alphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789!@#$%^&*()_+=][}{<>"
        Dim drawn As New HashSet(Of Char)
        ' 200 salts give 20,000 draws, so each of the 81 characters should turn up at least once.
        For i = 1 To 200
            Dim salt = CreateRandomSalt()
            Assert.Equal(100, salt.Length)
            drawn.UnionWith(salt)
            Threading.Thread.Sleep(2) ' a new Random is seeded from the clock
        Next
        ' Sorting both sides compares the sets exactly, so a character outside the alphabet, or
        ' one never drawn, fails the test.
        Assert.Equal(String.Concat(alphabet.OrderBy(Function(c) c)), String.Concat(drawn.OrderBy(Function(c) c)))
    End Sub

    <Fact>
    Sub ClockTextHelpersCarryPastTheHour()
        ' Roundup2 wraps minute 60 to "00" and 61 to "01" and pads to two digits; Minus12 turns 13
        ' into 1 and leaves 0 as 0; Add12 turns 0 and 12 into 12 and 23 into 11; hour 16 gives 4,
        ' so adding 1 yields "5".
        Assert.Equal({"00", "01", "58", "01", "00", "12", "12", "11", "5"},
                     {Roundup2(59 + 1), Roundup2(58 + 3), Roundup2(57 + 1), AddZero(Minus12(13)), AddZero(Minus12(0)),
                      Add12(Minus12(0)), Add12(Minus12(12)), Add12(Minus12(23)), CStr(Add12(Minus12(16)) + 1)})
    End Sub
End Class

' Form1's buttons, each from its Sub on input made here.

Public Class ButtonTests
    Inherits InLayout

    ''' <summary>
    ''' Gives each item's Text in list order, so whole lists can be compared by position.
    ''' </summary>
    Shared Function Texts(lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>
    ''' Gives two uppercase hex digits per byte with no separators; the tests strip "-" from the
    ''' application's hash text before comparing with it.
    ''' </summary>
    Shared Function Sha256Hex(path As String) As String
        Return String.Concat(SHA256.Create().ComputeHash(File.ReadAllBytes(path)).Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>The message of the one message box that the action shows.</summary>
    Shared Function Shown(action As Action) As String
        ' Each entry from Answering is split on "|" and field 1 is taken as the message; Single
        ' makes the test fail if the action shows no box or more than one.
        Return Answering(action, "OK").Single().Split("|"c)(1)
    End Function

    <Fact>
    Sub SummaryMailGivesEachTablesNewCountOldCountAndRowsMore()
        ResetForm1()
        Try
            ' Old counts differ from table to table, and so do the rows added after them.
            For i = 0 To 16
                ' Table i gets 17 - i marked rows here, so table 0 gets 17 and table 16 gets 1,
                ' and the old counts differ.
                AddRows(Counted(i), 17 - i, "tb-summary")
            Next
            Run1234()
            ' The "from" counts are read after Run1234, so they are the counts that the run
            ' recorded.
            Dim before = Counted.Select(AddressOf CountOf).ToArray()
            For i = 0 To 16
                ' Table i now gets i + 1 more rows; for table 0 the mail must read "before + 1
                ' from before rows (1 rows more)".
                AddRows(Counted(i), i + 1, "tb-summary")
            Next
            Dim t = Now
            SendEmail()
            ' Only mails sent after t are searched, and Single requires exactly one summary mail
            ' among them.
            Dim mail = MailsSince(t).Single(Function(m) m.Contains("Subject: Scheduled Full Refresh"))
            For i = 0 To 16
                Assert.Contains($"{Counted(i).Table} table {before(i) + i + 1} from {before(i)} rows ({i + 1} rows more)", mail)
            Next
        Finally
            ' Removing the rows by their mark puts every table back to its earlier count, even
            ' when an assertion above failed.
            For Each t In Counted
                RemoveRows(t, "tb-summary")
            Next
        End Try
    End Sub

    <Fact>
    Sub ConnectionLostMailAndClosingMail()
        ResetForm1()
        Dim t = Now
        SendEmail2()
        Main().Show()
        ' DoEvents lets the shown form process its pending messages before Close, which is what
        ' must produce the Application Closed mail checked below.
        Application.DoEvents()
        Main().Close()
        Dim mails = MailsSince(t)
        Dim lost = mails.Single(Function(m) m.Contains("Subject: Connection Lost"))
        Assert.Contains("To: ops.alerts@company.example;it.support@company.example;admin.backup@mail.example", lost)
        Assert.Contains("Lost connection at ", lost)
        Assert.Contains(mails, Function(m) m.Contains("Subject: Application Closed") AndAlso m.Contains("The application closed at "))
        ' The form was closed above, so it is reset again for the tests that follow.
        ResetForm1()
    End Sub

    <Fact>
    Sub OnlyTheChangedDiffIsListedAndLoadedThenDeduplicated()
        ResetForm1()
        Dim changed = Feed & "sg_reserve_diff.csv", kept = File.ReadAllBytes(changed)
        ' Test013 walks ListView8 up to an empty name or its end, here with no empty name.
        Dim listView7 As ListView = Nothing
        Try
            Dim returned = Within(10, Sub()
                                          Main().ListView8.Items.RemoveAt(Main().ListView8.Items.Count - 1)
                                          CheckTimeStamp()
                                          ' The row is appended after CheckTimeStamp has run, so
                                          ' this file alone differs from what that step recorded.
                                          File.AppendAllText(changed, "2,changed" & vbLf)
                                          ' ListView7 is captured before Test013 runs, so its
                                          ' contents can still be checked when Test013 does not
                                          ' return within the limit given to Within.
                                          listView7 = Main().ListView7
                                          Test013()
                                      End Sub).Ended
            Dim listed = Texts(listView7)
            ' Exactly one name is listed, without its ".csv" extension.
            Assert.Equal({"sg_reserve_diff"}, listed)

            ' A blank row after the listed name still leaves the clean-up batch to run.
            Main().ListView7.Items.Add(listed(0))
            Main().ListView7.Items.Add("")
            Dim mark = LogMark()
            RunNow3()
            Dim logged = LogAfter(mark, "SSIS_Packages\sg_reserve_diff.dtsx", "sp_delete_duplicates.bat")
            Assert.Contains("SSIS_Packages\sg_reserve_diff.dtsx", logged)
            Assert.Contains("sp_delete_duplicates.bat", logged)

            CheckTimeStamp3()
            ' ListView12 must hold, in the same order and with its hyphens removed, the SHA-256 of
            ' each file that ListView10 names.
            Assert.Equal(Texts(Main().ListView10).Select(Function(n) Sha256Hex(Feed & n & ".csv")), Texts(Main().ListView12).Select(Function(h) h.Replace("-", "")))

            Main().ListView11.Items.Add("pk_product_diff")
            Main().ListView11.Items.Add("")
            mark = LogMark()
            RunNow4()
            logged = LogAfter(mark, "SSIS_Packages\pk_product_diff.dtsx", "sp_delete_duplicates3.bat")
            Assert.Contains("SSIS_Packages\pk_product_diff.dtsx", logged)
            Assert.Contains("sp_delete_duplicates3.bat", logged)

            ' This is asserted last so that the listing and loading checks above still run and
            ' report when Test013 did not return.
            Assert.True(returned, "Test013 did not return: past the last name of ListView8 it never stops")
        Finally
            File.WriteAllBytes(changed, kept)
        End Try
    End Sub

    <Fact>
    Sub GetrowsListsEachCsvsLastRow()
        ResetForm1()
        Dim product = Feed & "product.csv", kept = File.ReadAllBytes(product)
        ' A header and six rows make seven lines, which is the "7" expected for product's entry,
        ' the third in the list.
        File.WriteAllText(product, "id,name" & vbLf & String.Concat(Enumerable.Range(1, 6).Select(Function(i) $"{i},p{i}" & vbLf)))
        Try
            Getrows()
            ' Each entry of ListView5 is the line count, header included, of the CSV file named at
            ' the same position in ListView4.
            Assert.Equal(Texts(Main().ListView4).Select(Function(n) File.ReadAllLines(Feed & n & ".csv").Length.ToString()), Texts(Main().ListView5))
            Assert.Equal("7", Main().ListView5.Items(2).Text)
        Finally
            File.WriteAllBytes(product, kept)
        End Try
    End Sub

    <Fact>
    Sub DataManipulatorCleansTheCsvAndTheWorkbookHelpersLeaveTheirWorkbooks()
        ResetForm1()
        Dim csv = Feed & "pk_powerbidata.csv", kept = File.ReadAllBytes(csv)
        Dim books = {Feed & "Column_Header.xlsm", Feed & "pk_prod.xlsm", Desktop & "Stuffs/Column_Header_diff.xlsm"}
        Dim booksBefore = books.Select(AddressOf File.ReadAllBytes).ToArray()
        ' Columns A to N: A quoted, B..I, K, L replaced, J and N not, M a date or not.
        File.WriteAllText(csv, String.Join(vbLf, {
            "a,b,c,d,e,f,g,h,i,j,k,l,m,n",
            """""""PK-1"""""",""x,y"",c-1,d,e,f,g,h,i-2,""j-1,2"",k-1,l,2024-01-06,n-1",
            """""""PK-2"""""",b,c,d,e,f,g,h,i,j,k,l,pending,n",
            """""""PK-3"""""",b,c,d,e,f,g,h,i,j,k,l,,n", ""}))
        Try
            DataManipulator()
            ' Traced on the first row: the quotes around PK-1 go and "-" becomes "/", the quoted
            ' "x,y" becomes x/y, and c-1 and i-2 become c/1 and i/2. The quoted J value and n-1 in
            ' N are kept as they were. In M the date stays, while "pending" and an empty value
            ' both become NULL.
            Assert.Equal(String.Join(vbLf, {
                "a,b,c,d,e,f,g,h,i,j,k,l,m,n",
                "PK/1,x/y,c/1,d,e,f,g,h,i/2,""j-1,2"",k/1,l,2024-01-06,n-1",
                "PK/2,b,c,d,e,f,g,h,i,j,k,l,NULL,n",
                "PK/3,b,c,d,e,f,g,h,i,j,k,l,NULL,n", ""}), File.ReadAllText(csv))

            CreateExcel()
            ' This first call runs with TextBox4 enabled, so it takes the path other than the
            ' comparison.
            CopyHeaders()
            ' On the comparison path CopyHeaders ends the console it started, and no other.
            Main().TextBox4.Enabled = False
            ' This is a separate process named cmd; it must still be running after CopyHeaders,
            ' which shows that CopyHeaders ended only the console it started.
            Dim console = Running("cmd")
            Try
                CopyHeaders()
                Assert.False(console.HasExited, "another console was ended")
            Finally
                Ended(console)
            End Try
            pk_product()
            CheckSG()
            Assert.False(File.Exists(Desktop & "Stuffs/Checker/Column_Header_diff.xlsm"))
            ' The three workbooks must end byte for byte as they were, and no checker copy may be
            ' left behind.
            Assert.Equal(booksBefore, books.Select(AddressOf File.ReadAllBytes))
        Finally
            File.WriteAllBytes(csv, kept)
        End Try
    End Sub

    <Fact>
    Sub RunofficeStoresMyTest()
        Const ods As String = "/EETest/vbtest.ods"
        ' Nothing records that the file was missing, so the Finally block deletes it instead of
        ' writing old bytes back; File.Delete does not throw for a missing file.
        Dim kept = If(File.Exists(ods), File.ReadAllBytes(ods), Nothing)
        File.Delete(ods)
        Try
            runoffice()
            Assert.Equal("MyTest", File.ReadAllText(ods).Trim())
        Finally
            If kept Is Nothing Then File.Delete(ods) Else File.WriteAllBytes(ods, kept)
        End Try
    End Sub

    <Fact>
    Sub DTUScalingAndClearMemoryStartTheirApplications()
        ResetForm1()
        Dim mark = LogMark()
        DTUScaling()
        ClearMemory()
        ' Each application's path must appear in the log written after the mark.
        Assert.Contains("\Stuffs\old\DTUScaling\DTUScaling.application", LogAfter(mark, "DTUScaling.application"))
        Assert.Contains("\Stuffs\old\publish\AuthorizationToken.application", LogAfter(mark, "AuthorizationToken.application"))
        Assert.Equal("", Main().Label16.Text)
    End Sub

    <Fact>
    Sub DiagnosticMessageBoxes()
        ResetForm1()
        ' The message is "Whole Number" when the minute divides by 6; for example, minute 30 gives
        ' Whole and 29 gives Decimal.
        Dim kind = Function(m As Integer) If(m Mod 6 = 0, "Whole Number", "Decimal Number")
        Dim m0 = Now.Minute
        Dim kaniSays = Shown(Sub() kani())
        ' The minute may change while kani runs, so the kind for the minute before and the kind
        ' for the minute after are both accepted.
        Assert.Contains(kaniSays, {kind(m0), kind(Now.Minute)})

        Main().TextBox1.Text = "4:37:05 AM"
        ' From the text "4:37:05 AM", ohoi shows the minute field, "37".
        Assert.Equal("37", Shown(Sub() ohoi()))
        Assert.Equal(Sha256Hex(Feed & "sg_powerbidata_diff.csv"), Shown(Sub() MainHashcode()).Replace("-", ""))
        Assert.Equal(Hash512("C:\Users\Admin\Desktop\MYSQL_Data_Feed\sg_powerbidata_diff.csv"), Shown(Sub() hashed()))
        Assert.Equal("Form is closed", Shown(Sub() Checkform()))
    End Sub

    <Fact>
    Sub Test101AddsTheRefreshDiffFilesLogRow()
        ResetForm1()
        Test101()
        Dim row = Main().ListView2.Items.Cast(Of ListViewItem).Single()
        ' The log row holds the date as M/d/yyyy, then the step's label, then the time as h:mm:ss
        ' AM or PM.
        Assert.Equal({Format(Now, "M/d/yyyy"), "Refresh Diff Files"}, {row.Text, row.SubItems(1).Text})
        Assert.Matches("^\d{1,2}:\d\d:\d\d [AP]M$", row.SubItems(2).Text)
    End Sub

    <Fact>
    Sub RunIncrementalsShowsTheFixedFoldersEntriesOldestFirst()
        ResetForm1()
        Dim folder = Feed & "diffs/012618/"
        ' The folder must not exist beforehand, so the recursive delete in Finally removes only
        ' what this test made.
        Assert.False(Directory.Exists(folder), folder & " is the test's own")
        Directory.CreateDirectory(folder & "0101 AM")
        ' The pause puts the file's time more than a second after the folder's, so "oldest first"
        ' has a single possible order: the folder first, then tb_later.csv.
        Threading.Thread.Sleep(1100)
        File.WriteAllText(folder & "tb_later.csv", "id")
        Try
            ' Two OK answers are given, and exactly two boxes must be shown.
            Dim shown = Answering(Sub() RunIncrementals(), "OK", "OK").Select(Function(s) s.Split("|"c)(1)).ToList()
            Assert.Equal(2, shown.Count)
            Assert.EndsWith("diffs/012618/0101 AM", shown(0))
            Assert.EndsWith("diffs/012618/tb_later.csv", shown(1))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Sub GetsizeAndTest1000ReplayTodaysDiffsWithTheFileNameWhole()
        ResetForm1()
        Dim day = Format(Now, "MMddyy"), today = Feed & "diffs/" & day, exemption = Feed & "diffs_exemption_backtrack/" & day
        Assert.False(Directory.Exists(today), today & " is the test's own")
        ' "1301 PM" is seven characters, as the replay's folders are, and never the current time's folder.
        Directory.CreateDirectory(today & "/1301 PM")
        Directory.CreateDirectory(exemption)
        File.WriteAllText(today & "/1301 PM/tb_x_diff.csv", "id" & vbLf & "1" & vbLf)
        ' Directory.GetDirectories does not map C:\ paths under Mono: as layout.sh does for
        ' FileInfo.Length, a link under the literal Windows name leads to the folder.
        Dim literal = "/C:\Users\quadario\Desktop\MYSQL_Data_Feed\diffs\" & day
        ' The link sits in "/" under a name made of the literal Windows path; -sfnT replaces any
        ' earlier link of that name and makes the link itself, not a path inside an existing
        ' folder.
        Process.Start("ln", $"-sfnT '{today}' '{literal}'").WaitForExit()
        ' Logs.csv is kept so that the Finally block can put back its bytes from before the
        ' replay.
        Dim logs = Desktop & "Stuffs/Logs.csv", keptLogs = File.ReadAllBytes(logs)
        Try
            ' Here a full name is one character longer than on Windows (shared/DESIGN.md), so the
            ' 63-character cut leaves "/" and the whole name.
            Assert.Equal("/tb_x_diff", Shown(Sub() getsize()))

            Dim mark = LogMark()
            Test1000()
            ' The package name keeps the leading "/" left by the cut, which gives
            ' "SSIS_Packages\/tb_x_diff.dtsx".
            Assert.Contains("SSIS_Packages\/tb_x_diff.dtsx", LogAfter(mark, "tb_x_diff"))
            ' The diff must be copied into the feed folder unchanged.
            Assert.Equal("id" & vbLf & "1" & vbLf, File.ReadAllText(Feed & "tb_x_diff.csv"))
            Assert.StartsWith("Done at ", Main().Label7.Text)
        Finally
            File.WriteAllBytes(logs, keptLogs)
            File.Delete(Feed & "tb_x_diff.csv")
            ' rm -f removes only the link, not the folder it leads to; the real folders are
            ' deleted next.
            Process.Start("rm", $"-f '{literal}'").WaitForExit()
            Directory.Delete(today, True)
            Directory.Delete(exemption, True)
        End Try
    End Sub
End Class

' Runs upkeep on one SQL Server database and shows row counts on the main form. Two counting
' routines walk the table names in the fourth column of Form1.ListView1 and add one count per
' table to ListView3 or ListView9. ExecStoredProc starts a chain of fourteen stored-procedure
' steps; each step opens the module's one shared connection, runs its procedure, closes the
' connection and then calls the next step. A failed step goes to ErrorHandler, which runs that
' step again from that point and sends a mail after repeated failures. The other routines check
' for, drop and create two nonclustered indexes, empty one table and launch two outside
' applications; most of them report a failure on a form label, by mail, and then end the
' application.
Imports System.Data.SqlClient


Module Module11
    Dim SQLStr As String
    ''' <summary>
    ''' Number of the chain step now running, from 1 to 14. Each step sets it first so ErrorHandler
    ''' knows which step to run again, and each step sets it back to 0 once the steps after it have
    ''' returned.
    ''' </summary>
    Dim errorvalue As Integer
    ' The step that last failed, and how many times in a row it has.
    Dim retriedstep, retries As Integer
    Dim ConnString As String
    ''' <summary>
    ''' Shared by every step of the stored-procedure chain. Each step must close it before calling
    ''' the next step, because opening a connection that is already open throws.
    ''' </summary>
    Dim sql_connection As New SqlConnection("Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=30;")

    ''' <summary>
    ''' Counts the rows of each table listed in ListView1 and adds the counts, in list order, as new
    ''' items of ListView3.
    ''' </summary>
    Public Sub Run123()

        ' A failing statement (a missing table or column, or a failed open) ends the count and
        ' goes to the caller, so no count goes missing unseen.
        On Error GoTo 0

        Form1.ListView3.Items.Clear()

        For Each lvi As ListViewItem In Form1.ListView1.Items


            ' The fourth column holds the table name. The name also becomes the column alias, so
            ' the count can be read back under it.
            Dim strTableAction As String = lvi.SubItems.Item(3).Text
            Dim strTablefield As String = "PO_Nbr"


            ' A blank table name ends the whole run, not just this row, so rows below the first
            ' blank one are never counted.
            If lvi.SubItems.Item(3).Text = "" Then
                Exit Sub
            End If

            ' Picks the column passed to COUNT, which counts only rows where that column is not
            ' NULL. For example, "pk_ping" gives count(shipment_nbr), and any name not matched
            ' here falls to "PO_Nbr".
            If strTableAction = "sg_reserve$" Then
                strTablefield = "Reserve_ID"
            ElseIf strTableAction = "uat_reserve" Then
                strTablefield = "PARTNER_NAME"
            ElseIf strTableAction = "pk_rates" Then
                strTablefield = "pro_bill_nbr"
            ElseIf strTableAction = "uat_rates" Then
                strTablefield = "pro_bill_nbr"
            ElseIf strTableAction = "podata" Then
                ' podata gets no count, so from this row on the items of ListView3 no longer line
                ' up one to one with the rows of ListView1.
                Continue For
            ElseIf strTableAction = "epod" Then
                strTablefield = "order_number"
            ElseIf strTableAction = "rewards" Then
                strTablefield = "order_number"
            ElseIf strTableAction = "driverstatus" Then
                strTablefield = "order_number"
            ElseIf strTableAction = "sgp1_driverstatus" Then
                strTablefield = "order_number"
            ElseIf strTableAction = "sg_liquidity" Then
                strTablefield = "parent_partner_cd"
            ElseIf strTableAction = "sgp1_liquidity" Then
                strTablefield = "parent_partner_cd"
            ElseIf strTableAction = "phspng_metric_report" Then
                strTablefield = "provider"

            ElseIf strTableAction = "pk_ping" Then
                strTablefield = "shipment_nbr"
            Else
                strTablefield = "PO_Nbr"
            End If

            ' These three checks run after the chain above. Because none of these names appear in
            ' that chain, they replace the "PO_Nbr" default that its Else branch gave.
            If strTableAction = "uat_phsdiy" Then
                strTablefield = "Equipment_nbr"
            End If

            If strTableAction = "uat_poc_status" Then
                strTablefield = "Asset_Number"
            End If

            If strTableAction = "pk_param_config" Then
                strTablefield = "shipper_code"
            End If


            Dim command As New SqlCommand
            Dim connection As New SqlConnection

            ' Each table gets its own new connection, opened here and closed after its count is
            ' read. Connection Timeout=0 lets the open wait with no limit.
            connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"


            command.Connection = connection
            connection.Open()


            ' Wraps the name in brackets and doubles any closing bracket inside it, so "a]b"
            ' becomes "[a]]b]" and the server reads it as the one name a]b. The column name is
            ' used without quoting.
            Dim quotedTable As String = "[" & strTableAction.Replace("]", "]]") & "]"
            ' For "pk_ping" this gives: Select count(shipment_nbr) as [pk_ping] from
            ' [dbo].[pk_ping]; with no GROUP BY, the count comes back as a single row, which is 0
            ' for an empty table.
            command.CommandText = "Select count(" & strTablefield & ")" + " as " + quotedTable + " from " + "[dbo]." + quotedTable + ";"
            Dim reader As SqlDataReader = command.ExecuteReader()

            If reader.HasRows Then

                While reader.Read()

                    ' The server strips the brackets from the alias, so the column is found under
                    ' the plain table name. The count is turned into text for the list item.
                    Dim total As String = reader(strTableAction)

                    Dim lvi2 As New ListViewItem(total)
                    Form1.ListView3.Items.Add(lvi2)

                End While
            Else
            End If
            ' The reader is closed before its connection, and both are closed before the next
            ' table opens a new connection.
            reader.Close()
            connection.Close()

        Next



    End Sub



    ''' <summary>
    ''' Starts the chain as step 1, which runs sp_delete_duplicates and then calls step 2. Each step
    ''' calls the next up to step 14, so one call here runs all fourteen procedures in order unless
    ''' a step gives up.
    ''' </summary>
    Public Sub ExecStoredProc()
        ' A failure in this step's own lines jumps to ErrHandler, which closes the shared
        ' connection and has ErrorHandler run this step again.
        On Error GoTo ErrHandler
        ' Set before any work, so ErrorHandler runs step 1 again if anything below fails.
        errorvalue = 1

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "sp_delete_duplicates"
        sql_connection.Open()
        ' A timeout of 0 lets the procedure run with no time limit.
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        ' Closed before the next step, because that step opens this same connection object again.
        sql_connection.Close()
        ExecStoredProc2()
        ' Reached only after every later step has returned, whether they finished or gave up. It
        ' marks that no step is running.
        errorvalue = 0
        ' Clears the step whose failures are being counted, so the next run of the chain counts
        ' failures from scratch. Only step 1 does this on success.
        retriedstep = 0
        Exit Sub
ErrHandler:
        ' Closing a connection that is already closed does nothing, so this works whether the
        ' failure came before or after Open.
        sql_connection.Close()
        ' ErrorHandler calls this step again, so the retry runs inside this handler and, if it
        ' succeeds, carries on down the rest of the chain from here.
        ErrorHandler()

    End Sub

    ''' <summary>
    ''' Step 2 of the chain, called from step 1 or from ErrorHandler. It follows the same pattern of
    ''' open, run, close and call the next step as step 1, but it leaves the retry count alone.
    ''' </summary>
    Public Sub ExecStoredProc2()
        On Error GoTo ErrHandler
        errorvalue = 2

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "sp_delete_duplicates2"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ' Calls step 3 only after this procedure has finished and the connection is closed.
        ExecStoredProc3()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc3()
        On Error GoTo ErrHandler
        errorvalue = 3

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "sp_delete_duplicates3"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc4()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc4()
        On Error GoTo ErrHandler
        errorvalue = 4

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "sp_delete_duplicates4"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ' Calls step 5, which runs sg_reserve_deletedups. From here on the procedure names no
        ' longer follow the step numbers; for example, step 6 runs sp_delete_duplicates5.
        ExecStoredProc5()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    ''' <summary>
    ''' Counts the same way as Run123, with the same table-to-column choice, the same stop at a
    ''' blank row and the same skip of podata, but the counts go to ListView9.
    ''' </summary>
    Public Sub Run1234()

        On Error GoTo 0

        Form1.ListView9.Items.Clear()

        For Each lvi As ListViewItem In Form1.ListView1.Items


            Dim strTableAction As String = lvi.SubItems.Item(3).Text
            Dim strTablefield As String = "PO_Nbr"


            If lvi.SubItems.Item(3).Text = "" Then
                Exit Sub
            End If

            If strTableAction = "sg_reserve$" Then
                strTablefield = "Reserve_ID"
            ElseIf strTableAction = "uat_reserve" Then
                strTablefield = "PARTNER_NAME"
            ElseIf strTableAction = "pk_rates" Then
                strTablefield = "pro_bill_nbr"
            ElseIf strTableAction = "uat_rates" Then
                strTablefield = "pro_bill_nbr"
            ElseIf strTableAction = "podata" Then
                Continue For
            ElseIf strTableAction = "epod" Then
                strTablefield = "order_number"
            ElseIf strTableAction = "rewards" Then
                strTablefield = "order_number"
            ElseIf strTableAction = "driverstatus" Then
                strTablefield = "order_number"
            ElseIf strTableAction = "sgp1_driverstatus" Then
                strTablefield = "order_number"
            ElseIf strTableAction = "sg_liquidity" Then
                strTablefield = "parent_partner_cd"
            ElseIf strTableAction = "sgp1_liquidity" Then
                strTablefield = "parent_partner_cd"
            ElseIf strTableAction = "phspng_metric_report" Then
                strTablefield = "provider"

            ElseIf strTableAction = "pk_ping" Then
                strTablefield = "shipment_nbr"
            Else
                strTablefield = "PO_Nbr"
            End If

            If strTableAction = "uat_phsdiy" Then
                strTablefield = "Equipment_nbr"
            End If

            If strTableAction = "uat_poc_status" Then
                strTablefield = "Asset_Number"
            End If

            If strTableAction = "pk_param_config" Then
                strTablefield = "shipper_code"
            End If


            Dim command As New SqlCommand
            Dim connection As New SqlConnection

            connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"


            command.Connection = connection
            connection.Open()


            ' Same bracket quoting as in Run123, so the reader below finds the count under the
            ' plain table name.
            Dim quotedTable As String = "[" & strTableAction.Replace("]", "]]") & "]"
            command.CommandText = "Select count(" & strTablefield & ")" + " as " + quotedTable + " from " + "[dbo]." + quotedTable + ";"
            Dim reader As SqlDataReader = command.ExecuteReader()

            If reader.HasRows Then

                While reader.Read()

                    Dim total As String = reader(strTableAction)

                    Dim lvi2 As New ListViewItem(total)
                    Form1.ListView9.Items.Add(lvi2)

                End While
            Else
            End If
            reader.Close()
            connection.Close()

        Next


    End Sub


    ''' <summary>
    ''' Retries the step whose number is in errorvalue by calling that step again, which carries on
    ''' down the chain from there. A step is retried three times in a row at most; after that the
    ''' chain stops and the stored-procedure error is mailed.
    ''' </summary>
    Public Sub ErrorHandler()
        ' A failure of a different step from the last failing one starts a new count, so failures
        ' of separate steps never add up. The same step failing again keeps its count.
        If errorvalue <> retriedstep Then
            retriedstep = errorvalue
            retries = 0
        End If
        ' The first three failures in a row of one step each bring a retry. At the fourth, retries
        ' reaches 4 and the chain stops, so a step runs at most four times.
        retries = retries + 1
        If retries > 3 Then
            ' Forgets the step, so a later failure of it counts from 1 again.
            retriedstep = 0
            Form1.Label16.Text = 13
            SendErrorEmail()
            Exit Sub
        End If
        ' Each case calls the step whose number is in errorvalue. That step sets errorvalue to its
        ' own number again, so a further failure in it comes back here counted against the same
        ' step. A value outside 1 to 14, such as 0, matches no case and nothing runs again.
        Select Case errorvalue
            Case 1
                ExecStoredProc()
            Case 2
                ExecStoredProc2()
            Case 3
                ExecStoredProc3()
            Case 4
                ExecStoredProc4()
            Case 5
                ExecStoredProc5()
            Case 6
                ExecStoredProc6()
            Case 7
                ExecStoredProc7()
            Case 8
                ExecStoredProc8()
            Case 9
                ExecStoredProc9()
            Case 10
                ExecStoredProc10()
            Case 11
                ExecStoredProc11()
            Case 12
                ExecStoredProc12()
            Case 13
                ExecStoredProc13()
            Case 14
                ExecStoredProc14()
        End Select

    End Sub

    ''' <summary>
    ''' Step 5. It shares the one connection, so the Close before calling step 6 is needed for step
    ''' 6's Open to succeed.
    ''' </summary>
    Public Sub ExecStoredProc5()
        On Error GoTo ErrHandler
        errorvalue = 5

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "sg_reserve_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ' If step 6 or any later step gives up, control still returns here and this step then sets
        ' errorvalue to 0.
        ExecStoredProc6()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc6()
        On Error GoTo ErrHandler
        errorvalue = 6

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "sp_delete_duplicates5"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc7()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()


    End Sub

    Public Sub ExecStoredProc7()
        On Error GoTo ErrHandler
        errorvalue = 7

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        ' Step 7 runs product_deletedups, then calls step 8.
        command.CommandText = "product_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc8()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc8()
        On Error GoTo ErrHandler
        errorvalue = 8

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "podata_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc9()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc9()
        On Error GoTo ErrHandler
        errorvalue = 9

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "epod_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc10()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc10()
        On Error GoTo ErrHandler
        errorvalue = 10

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "rewards_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc11()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc11()
        On Error GoTo ErrHandler
        errorvalue = 11

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        ' Step 11 runs shipment_relay_deletedups, then calls step 12.
        command.CommandText = "shipment_relay_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc12()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc12()
        On Error GoTo ErrHandler
        errorvalue = 12

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "uat_shipment_relay_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc13()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    Public Sub ExecStoredProc13()
        On Error GoTo ErrHandler
        errorvalue = 13

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "driverstatus_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        ExecStoredProc14()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub

    ''' <summary>
    ''' Last step of the chain. It calls no further step, so when it finishes, each earlier step's
    ''' call returns in turn and each sets errorvalue to 0.
    ''' </summary>
    Public Sub ExecStoredProc14()
        On Error GoTo ErrHandler
        errorvalue = 14

        Dim command As New SqlCommand

        command.Connection = sql_connection
        command.CommandType = CommandType.StoredProcedure
        command.CommandText = "unique_shipments_driverstatus_deletedups"
        sql_connection.Open()
        command.CommandTimeout = 0
        command.ExecuteNonQuery()
        sql_connection.Close()
        errorvalue = 0
        Exit Sub
ErrHandler:
        sql_connection.Close()
        ErrorHandler()

    End Sub



    ''' <summary>
    ''' Builds a nonclustered index on powerbidata over Status, Carrier_Cd and Carrier_Name on a new
    ''' connection. The server refuses it if an index of that name already exists on the table;
    ''' CheckIndex clears that case by dropping the index.
    ''' </summary>
    Public Sub CreateIndex()

        Try

            Dim command As New SqlCommand
            Dim connection As New SqlConnection

            connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"


            command.Connection = connection
            connection.Open()

            ' ONLINE = OFF keeps the table locked while the index builds. With row and page locks
            ' both off, the index is used only with table-level locks.
            command.CommandText = "CREATE NONCLUSTERED INDEX [ix_powerbidata_status] ON [dbo].[powerbidata]
(
	[Status] ASC,
	[Carrier_Cd] ASC,
	[Carrier_Name] ASC

)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = OFF, ALLOW_PAGE_LOCKS = OFF);"
            command.CommandTimeout = 0
            command.ExecuteNonQuery()
            connection.Close()

        Catch ex As Exception
            ' Any failure, from opening the connection to building the index, is shown on Label16
            ' and mailed with the time and the exception message, and then the application is
            ' ended.
            Form1.Label16.Text = "CreateIndex Error"
            setEmailSend("Application Error", "An error occured at " & Now & " " & ex.Message & ", restarting application.",
                                "alerts@mailhost.example;ops@mailhost.example", "", sFilesource, sName)
            Application.Exit()
        End Try


    End Sub

    ''' <summary>
    ''' Same as CreateIndex but for carrierdata, with its own index name and the same three columns
    ''' and options.
    ''' </summary>
    Public Sub CreateIndex2()

        Try

            Dim command As New SqlCommand
            Dim connection As New SqlConnection

            connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"


            command.Connection = connection
            connection.Open()

            command.CommandText = "CREATE NONCLUSTERED INDEX [ix_carrierdata_status] ON [dbo].[carrierdata]
(
	[Status] ASC,
	[Carrier_Cd] ASC,
	[Carrier_Name] ASC

)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = OFF, ALLOW_PAGE_LOCKS = OFF);"
            command.CommandTimeout = 0
            command.ExecuteNonQuery()
            connection.Close()
        Catch ex As Exception
            Form1.Label16.Text = "CreateIndex2 Error"
            setEmailSend("Application Error", "An error occured at " & Now & " " & ex.Message & ", restarting application.",
                         "alerts@mailhost.example;ops@mailhost.example", "", sFilesource, sName)
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Removes the powerbidata index. If the index is not there, the drop fails and the catch mails
    ''' and ends the application, so CheckIndex calls this only after finding the index.
    ''' </summary>
    Public Sub DropIndex()
        Try
            Dim command As New SqlCommand
            Dim connection As New SqlConnection

            connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"


            command.Connection = connection
            connection.Open()

            command.CommandText = "DROP INDEX [ix_powerbidata_status] ON [dbo].[powerbidata];"
            command.CommandTimeout = 0
            command.ExecuteNonQuery()
            connection.Close()
        Catch ex As Exception
            Form1.Label16.Text = "DropIndex Error"
            setEmailSend("Application Error", "An error occured at " & Now & " " & ex.Message & ", restarting application.",
                         "alerts@mailhost.example;ops@mailhost.example", "", sFilesource, sName)
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Same as DropIndex but for the carrierdata index that CreateIndex2 builds.
    ''' </summary>
    Public Sub DropIndex2()
        Try
            Dim command As New SqlCommand
            Dim connection As New SqlConnection

            connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"


            command.Connection = connection
            connection.Open()

            command.CommandText = "DROP INDEX [ix_carrierdata_status] ON [dbo].[carrierdata];"
            command.CommandTimeout = 0
            command.ExecuteNonQuery()
            connection.Close()
        Catch ex As Exception
            Form1.Label16.Text = "DropIndex2 Error"
            setEmailSend("Application Error", "An error occured at " & Now & " " & ex.Message & ", restarting application.",
                         "alerts@mailhost.example;ops@mailhost.example", "", sFilesource, sName)
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' Starts the .application file at the fixed path and returns without waiting for it to end. A
    ''' failure to start it is shown on Label16, mailed, and ends this application.
    ''' </summary>
    Public Sub ClearMemory()
        Try
            Dim startInfo As New ProcessStartInfo("C:\Users\appuser\Desktop\Stuffs\old\publish\AuthorizationToken.application")
            Process.Start(startInfo)

        Catch ex As Exception
            Form1.Label16.Text = "Clear Memory Error"
            setEmailSend("Capacity Clear Memory Error", "An error occured at " & Now & " " & ex.Message & ", restarting application.",
                         "alerts@mailhost.example;ops@mailhost.example", "", sFilesource, sName)
            Application.Exit()

        End Try
    End Sub

    ''' <summary>
    ''' Starts the scaling application file at the fixed path in the same way as ClearMemory, with
    ''' its own label text and mail subject on failure.
    ''' </summary>
    Public Sub DTUScaling()
        Try
            Dim startInfo As New ProcessStartInfo("C:\Users\appuser\Desktop\Stuffs\old\DTUScaling\DTUScaling.application")
            Process.Start(startInfo)

        Catch ex As Exception
            Form1.Label16.Text = "DTU Scaling Error"
            setEmailSend("DTU Scaling Error", "An error occured at " & Now & " " & ex.Message & ", restarting application.",
                         "alerts@mailhost.example;ops@mailhost.example", "", sFilesource, sName)
            Application.Exit()

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the powerbidata index by name in sys.indexes and drops it if found, so a following
    ''' CreateIndex does not fail on an existing name.
    ''' </summary>
    Public Sub CheckIndex()

        Dim command As New SqlCommand
        Dim connection As New SqlConnection
        Dim reader As SqlDataReader

        connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"

        command.Connection = connection
        ' Unlike the other index routines, this one has no Try, so a failure to connect or to
        ' query goes to the caller rather than to a mail.
        connection.Open()

        command.CommandText = "SELECT * FROM sys.indexes WHERE name='ix_powerbidata_status' AND object_id = OBJECT_ID('opdb.dbo.powerbidata');"
        reader = command.ExecuteReader()
        ' Any row means the index exists. DropIndex then runs on its own connection while this
        ' reader is still open.
        If reader.HasRows Then

            DropIndex()


        End If
        reader.Close()
        connection.Close()

    End Sub

    ''' <summary>
    ''' Same check as CheckIndex, for the carrierdata index, and it drops that index through
    ''' DropIndex2 if found.
    ''' </summary>
    Public Sub CheckIndex2()

        Dim command As New SqlCommand
        Dim connection As New SqlConnection
        Dim reader As SqlDataReader

        connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"

        command.Connection = connection
        connection.Open()

        command.CommandText = "SELECT * FROM sys.indexes WHERE name='ix_carrierdata_status' AND object_id = OBJECT_ID('opdb.dbo.carrierdata');"
        reader = command.ExecuteReader()
        If reader.HasRows Then

            DropIndex2()


        End If
        reader.Close()
        connection.Close()

    End Sub

    ''' <summary>
    ''' Empties powerbidata in one statement. Like a DELETE without a WHERE it removes every row,
    ''' and the server refuses it if a foreign key refers to the table.
    ''' </summary>
    Public Sub TruncateTable()
        Try
            Dim command As New SqlCommand
            Dim connection As New SqlConnection

            connection.ConnectionString = "Server=tcp:dbserver.example,1433;Database=OpDb;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;Encrypt=yes;TrustServerCertificate=no;Connection Timeout=0;"


            command.Connection = connection
            connection.Open()

            command.CommandText = "Truncate Table dbo.powerbidata;"
            command.CommandTimeout = 0
            command.ExecuteNonQuery()
            connection.Close()

        Catch ex As Exception
            ' A failure is shown on Label16, mailed with the exception message, and ends the
            ' application, as in the index routines.
            Form1.Label16.Text = "TruncateTable Error"
            setEmailSend("Application Error", "An error occured at " & Now & " " & ex.Message & ", restarting application.",
                         "alerts@mailhost.example;ops@mailhost.example", "", sFilesource, sName)
            Application.Exit()
        End Try
    End Sub
End Module

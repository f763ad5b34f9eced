' PostgreSQL for the tests: arranges and reads rows, values always as parameters.

Module Db
    ''' <summary>The 17 tables of ListView1 in their order, each with the column that Run123 counts.</summary>
    Public ReadOnly Counted As (Table As String, Column As String)() = {
        ("powerbidata", "po_nbr"), ("carrierdata", "po_nbr"), ("product", "po_nbr"), ("shipment_relay", "po_nbr"),
        ("driverstatus", "order_number"), ("sg_liquidity", "parent_partner_cd"), ("phspng_metric_report", "provider"),
        ("pk_ping", "shipment_nbr"), ("uat_powerbidata", "po_nbr"), ("uat_carrierdata", "po_nbr"),
        ("sgp1_powerbidata", "po_nbr"), ("sgp1_carrierdata", "po_nbr"), ("sgp1_driverstatus", "order_number"),
        ("sgp1_liquidity", "parent_partner_cd"), ("uat_phsdiy", "equipment_nbr"), ("uat_poc_status", "asset_number"),
        ("pk_param_config", "shipper_code")}

    ''' <summary>
    ''' Each call opens its own connection and closes it before returning; the result is the number
    ''' of rows affected.
    ''' </summary>
    Function Exec(sql As String, ParamArray values() As Object) As Integer
        Using c = Connect(), cmd = Command(sql, c, values)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Function Scalar(sql As String, ParamArray values() As Object) As Long
        Using c = Connect(), cmd = Command(sql, c, values)
            ' The single value from the first row is converted with CLng, since PostgreSQL's count
            ' gives a bigint.
            Return CLng(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>The non-null values of the table's counted column.</summary>
    Function CountOf(t As (Table As String, Column As String)) As Long
        ' The table and column names come from Counted and are spliced into the SQL text, and all
        ' tables are in the dbo schema; only values go as parameters.
        Return Scalar($"SELECT count({t.Column}) FROM dbo.{t.Table}")
    End Function

    ''' <summary>Adds n rows holding the mark in the counted column.</summary>
    Sub AddRows(t As (Table As String, Column As String), n As Integer, mark As String)
        ' generate_series(1, n) yields n rows, so n marked rows are inserted; with n = 0 none are.
        ' The table's other columns take their defaults.
        Exec($"INSERT INTO dbo.{t.Table} ({t.Column}) SELECT @p0 FROM generate_series(1, @p1)", mark, n)
    End Sub

    Sub RemoveRows(t As (Table As String, Column As String), mark As String)
        ' Every row holding the mark is deleted, including marked rows left over from earlier
        ' runs.
        Exec($"DELETE FROM dbo.{t.Table} WHERE {t.Column} = @p0", mark)
    End Sub

    Private Function Connect() As NpgsqlConnection
        ' This uses the same setting key as the stub's SqlConnection, but with no fallback to its
        ' DefaultTarget.
        Dim c As New NpgsqlConnection(Configuration.ConfigurationManager.AppSettings("SqlServerStandIn"))
        c.Open()
        Return c
    End Function

    Private Function Command(sql As String, c As NpgsqlConnection, values() As Object) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, c)
        For i = 0 To values.Length - 1
            ' The parameters are named p0, p1 and so on by their position, which matches the @p0
            ' and @p1 in the SQL.
            cmd.Parameters.AddWithValue("p" & i, values(i))
        Next
        Return cmd
    End Function
End Module

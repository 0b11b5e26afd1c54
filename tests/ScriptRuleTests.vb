''' <summary>
''' The rules the procedure and class scripts rest on, with the tables read through AppDB as Run
''' reads them.
''' </summary>
Public Class ScriptRuleTests

    ''' <summary>
    ''' Holds the AppDB whose metadata every script in these tests is built from. xUnit creates a
    ''' new instance for each test, so each test gets its own.
    ''' </summary>
    Private ReadOnly DB As New AppDB

    ''' <summary>
    ''' Runs before every test. It disposes any forms left open and points AppDB at the Store
    ''' database on ALPHA with Windows authentication.
    ''' </summary>
    Public Sub New()
        Reset()
        DB.ServerName = "ALPHA"
        DB.UseNT = True
        DB.DatabaseName = "Store"
    End Sub

    ''' <summary>
    ''' Gathers the same metadata Run passes: keys, foreign keys, and columns for one table, with
    ''' grants to webuser. stamp decides whether a timestamp column joins the update's WHERE clause.
    ''' </summary>
    Private Function Procedures(ByVal table As String, Optional ByVal stamp As Boolean = False) As StoreProcedure
        Return New StoreProcedure("Store", DB.GetConnectionString, "dbo", table, DB.GetPrimaryKeys(table), DB.GetForeignKeys, DB.GetColumns_TblName(table), "webuser", stamp, "")
    End Function

    ''' <summary>
    ''' Lines turns every line ending into vbLf, so the assertions can be written with vbLf alone.
    ''' </summary>
    Private Function ClassText(ByVal table As String, ByVal type As ClassObject.ClassType) As String
        Return Lines(New ClassObject("dbo", table, DB.GetPrimaryKeys(table), DB.GetForeignKeys, DB.GetColumns_TblName(table), 0, "webuser", False, "").ScriptClass(type).ToString)
    End Function

    <Fact>
    Public Sub ParameterTypesFollowEachColumnsTypeLength()
        ' The count argument is ByRef. Passing the literal 0 hands over a temporary whose new
        ' value is discarded.
        Dim insert As String = Lines(Procedures("Customers").ScriptInsertSP(0).ToString)
        ' Each parameter takes its column's TYPELENGTH. The Nchar spelling and the MAX length come
        ' from the metadata, and nullable columns get "= null".
        Assert.Matches("@Name\t+nvarchar\(50\),", insert)
        Assert.Matches("@Code\t+Nchar\(5\),", insert)
        Assert.Matches("@Email\t+varchar\(MAX\) = null,", insert)
        Assert.Matches("@Born\t+ = null\n", insert)
        Assert.Matches("@Total\t+decimal\(10,2\)", Lines(Procedures("Orders").ScriptInsertSP(0).ToString))
        ' OrderLines' last parameter has no trailing comma, and image carries no length.
        Assert.Matches("@Price\t+numeric\(10,2\),\n@Photo\t+image,\n@Sku\t+char\(8\),\n@Qty\t+smallint\n", Lines(Procedures("OrderLines").ScriptInsertSP(0).ToString))
        ' Reads TYPELENGTH straight from GetColumns_DBName, which shows the "Nchar(5)" spelling is
        ' already in the metadata.
        Assert.Equal({"Nchar(5)", "nvarchar(50)"}, DB.GetColumns_DBName("Store").Select("TABLE_NAME = 'Customers' AND TYPE LIKE 'n%'", "NAME").Select(Function(r) CStr(r("TYPELENGTH"))))
    End Sub

    <Fact>
    Public Sub IdentityColumnIsAnOutputParameterLeftOutOfTheInsert()
        Dim count As Integer = 0
        ' count rises by one for each procedure scripted. The insert alone takes it from 0 to 1.
        Dim insert As String = Lines(Procedures("Orders").ScriptInsertSP(count).ToString)
        Assert.Equal(1, count)
        Assert.Matches("^CREATE PROCEDURE \[dbo\]\.\[InsertOrders\]\n@OrderID\t+int OUTPUT,\n@CustomerID", insert)
        ' The INSERT lists only columns that are not identity columns. Bracketed names keep their
        ' spaces ("Customer ID"), while parameter names drop them (@CustomerID). SCOPE_IDENTITY
        ' then passes the new key back through the output parameter.
        Assert.Contains("INSERT INTO [dbo].[Orders]" & vbLf & vbTab & "([Customer ID]," & vbLf & vbTab & "[Total])" & vbLf & "VALUES (@CustomerID," & vbLf & vbTab & "@Total)" & vbLf & "SET @OrderID=(SELECT SCOPE_IDENTITY())", insert)
        Assert.Contains("Parm.Direction = ParameterDirection.Output", ClassText("Orders", ClassObject.ClassType.Insert))
    End Sub

    <Fact>
    Public Sub TwoColumnKeyNamesAndFiltersUpdateAndDeleteByBothColumns()
        Dim sp As StoreProcedure = Procedures("OrderLines")
        Dim update As String = Lines(sp.ScriptUpdateSP(0).ToString)
        ' A two-column key puts both column names after the table name, separated by underscores.
        Assert.StartsWith("CREATE PROCEDURE [dbo].[UpdateOrderLines_OrderID_LineNo]", update)
        ' The second key column goes on its own indented AND line. Update and delete filter the
        ' same way.
        Assert.Contains("WHERE [OrderID]=@OrderID" & vbLf & "  AND [Line No]=@LineNo", update)
        Assert.Contains("WHERE [OrderID]=@OrderID" & vbLf & "  AND [Line No]=@LineNo", Lines(sp.ScriptDeleteSP(0).ToString))
        Assert.Contains("Public Overloads Function DeleteOrderLines_OrderID_LineNo(ByVal [OrderID] As Integer, _", ClassText("OrderLines", ClassObject.ClassType.Delete))
    End Sub

    <Fact>
    Public Sub ForeignKeyOutsideThePrimaryKeyGetsItsOwnSelect()
        ' CustomerID is a foreign key outside Orders' primary key, so it gets its own select
        ' procedure and class function.
        Assert.Contains("CREATE PROCEDURE [dbo].[GetOrders_CustomerID]", Procedures("Orders").ScriptSelectSP(0).ToString)
        Assert.Contains("Function GetOrders_CustomerID(ByVal [CustomerID] As Integer)", ClassText("Orders", ClassObject.ClassType.SelectGet))
        Dim count As Integer = 0
        ' OrderID in OrderLines is a foreign key but part of the primary key, so it gets no
        ' separate select. The count of 2 is the unkeyed select plus the select by the full key.
        Assert.DoesNotContain("[GetOrderLines_OrderID]", Procedures("OrderLines").ScriptSelectSP(count).ToString)
        Assert.Equal(2, count)
    End Sub

    <Fact>
    Public Sub TableWithoutAKeyGetsNoKeyedProcedures()
        Dim sp As StoreProcedure = Procedures("Notes")
        Dim count As Integer = 0
        ' update, delete and select share one count. Because it ends at 1, only GetNotes was
        ' scripted, and the keyed procedures added nothing.
        Assert.Equal("", sp.ScriptUpdateSP(count).ToString & sp.ScriptDeleteSP(count).ToString)
        Assert.Contains("CREATE PROCEDURE [dbo].[GetNotes]", sp.ScriptSelectSP(count).ToString)
        Assert.Equal(1, count)
        Dim delete As String = ClassText("Notes", ClassObject.ClassType.Delete)
        Assert.Contains("' No Primary key on table, unable to create Delete SP or Delete Functions", delete)
        Assert.DoesNotContain("DataObjectMethodType.Delete", delete)
    End Sub

    <Fact>
    Public Sub TimestampJoinsTheUpdatesWhereOnlyWhenAsked()
        ' With stamp set to True, the Stamp column joins the key in the update's WHERE clause.
        Assert.Contains("  AND [Stamp]=@Stamp", Procedures("Orders", True).ScriptUpdateSP(0).ToString)
        Dim update As String = Lines(Procedures("Orders").ScriptUpdateSP(0).ToString)
        Assert.DoesNotContain("[Stamp]=@Stamp", update)
        Assert.DoesNotContain("[Tax]", update)
    End Sub

End Class

Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' The SQL Server jobs through the connect dialog and the main form, on the test servers.
''' </summary>
Public Class SqlServerTests

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test starts with no forms open and the
    ''' program pointed at the test servers.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' Reads the named column of each DataRowView the combo is bound to, rather than its display
    ''' text.
    ''' </summary>
    Private Shared Function Names(ByVal combo As ComboBox, ByVal column As String) As String()
        Return combo.Items.Cast(Of DataRowView).Select(Function(r) CStr(r(column))).ToArray
    End Function

    ''' <summary>
    ''' SubItems(2) holds the table name, with the schema in SubItems(1) and a date in SubItems(3).
    ''' Rows that don't match are left as they were, not unchecked.
    ''' </summary>
    Private Shared Sub Check(ByVal main As frmMain, ByVal ParamArray tables As String())
        For Each item As ListViewItem In main.lstTables.Items
            If tables.Contains(item.SubItems(2).Text) Then item.Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Fills in everything Run needs: the tables, the grant user, the "usp_" prefix and all four
    ''' procedure kinds. It then presses Run, answering the first dialog with answer and closing any
    ''' later one.
    ''' </summary>
    Private Shared Function Run(ByVal main As frmMain, ByVal answer As String, ByVal ParamArray tables As String()) As List(Of String)
        Check(main, tables)
        main.cmbUsers.SelectedValue = "webuser"
        main.txtSPPrefix.Text = "usp_"
        For Each box As CheckBox In {main.chkbSelect, main.chkbInsert, main.chkbUpdate, main.chkbDelete}
            box.Checked = True
        Next
        Return Answering(Sub() main.btnRun.PerformClick(), answer)
    End Function

    <Fact>
    Public Sub ServerListShowsDefaultInstancesBareAndNamedOnesAsServerInstanceAscending()
        Dim startup As New frmStartup
        startup.Show()
        ' Default instances are listed by bare server name and named ones as server\instance, all
        ' sorted ascending.
        Assert.Equal({"ALPHA", "ALPHA\SQL2005", "ZULU"}, startup.cmbServers.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub WindowsAuthenticationOpensTheMainWindowWithDatabasesAndVersion()
        Dim seen As New List(Of String)
        ' Connect closes each message it meets. seen collects the text of every message.
        Dim startup As frmStartup = Connect("ALPHA", seen:=seen)
        Dim main As frmMain = OpenForm(Of frmMain)()
        Assert.Empty(seen)
        Assert.False(startup.Visible)
        Assert.Same(OpenForm(Of frmMainMDI)(), main.MdiParent)
        ' The MDI window's title ends with the unregistered marker.
        Assert.EndsWith(" UN-REGISTERED", main.MdiParent.Text)
        ' The catalog list begins with an empty entry before the database names.
        Assert.Equal({"", "Northwind", "Store"}, Names(main.cmbCatalogs, "CATALOG_NAME"))
        Assert.Equal("SQL Version: 09.00.1399", main.lblVersion.Text)
    End Sub

    <Fact>
    Public Sub SqlServerAuthenticationNeedsTheLoginsPassword()
        Dim seen As New List(Of String)
        ' A wrong password raises exactly one message, leaves the connect dialog showing and opens
        ' no MDI window.
        Dim startup As frmStartup = Connect("ALPHA\SQL2005", "tester", "wrong", seen)
        Assert.EndsWith("|Login failed for user 'tester'.", seen.Single)
        Assert.True(startup.Visible)
        Assert.Null(OpenForm(Of frmMainMDI))

        ' seen is reused, so its single entry shows that the successful retry added no message.
        Connect("ALPHA\SQL2005", "tester", "secret", seen)
        Assert.Single(seen)
        Assert.NotNull(OpenForm(Of frmMain))
    End Sub

    <Fact>
    Public Sub UnknownServerIsReportedAndAnEmptyOneDoesNothing()
        Dim seen As New List(Of String)
        Dim startup As frmStartup = Connect("NOWHERE", seen:=seen)
        Assert.EndsWith("|SQL Server does not exist or access denied.", seen.Single)
        Assert.True(startup.Visible)
        ' After a failed connection, the connect dialog stays visible but pnlConnect is hidden.
        Assert.False(startup.pnlConnect.Visible)

        ' An empty server name raises no message and opens nothing, so seen keeps only the earlier
        ' entry.
        Connect("", seen:=seen)
        Assert.Single(seen)
        Assert.Null(OpenForm(Of frmMainMDI))
    End Sub

    <Fact>
    Public Sub ChoosingADatabaseListsItsUserTablesAndUsersAndRefreshReloadsThem()
        Dim main As frmMain = OpenDatabase("Store")
        ' Renders each row as "schema.name date" and sorts the rows, so the check does not depend
        ' on listing order.
        Dim tables As String() = main.lstTables.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text & "." & i.SubItems(2).Text & " " & i.SubItems(3).Text).OrderBy(Function(t) t).ToArray
        Assert.Equal({"dbo.Customers 05/02/2023", "dbo.Notes 05/05/2023", "dbo.OrderLines 05/04/2023", "dbo.Orders 05/03/2023"}, tables)
        Assert.Equal({"", "dbo", "webuser"}, Names(main.cmbUsers, "NAME"))

        ' Clearing the list and then refreshing shows the refresh reloads all four tables from the
        ' server.
        main.lstTables.Items.Clear()
        main.MenuItemRefresh.PerformClick()
        Assert.Equal(4, main.lstTables.Items.Count)
    End Sub

    <Fact>
    Public Sub UnregisteredCopyChecksOnlyTheFirstTwoTables()
        Dim main As frmMain = OpenDatabase("Store")
        ' Select-all on an unregistered copy checks only the first two rows in listing order.
        ' Every message raised is the registration notice, and at least one is raised.
        Dim seen As List(Of String) = Answering(Sub() main.MenuItemSelect.PerformClick())
        Assert.Equal({True, True, False, False}, main.lstTables.Items.Cast(Of ListViewItem).Select(Function(i) i.Checked))
        Assert.All(seen, Sub(m) Assert.StartsWith("Un-Registered!|You can only select the top 2 tables until you register your copy!", m))
        Assert.NotEmpty(seen)

        main.MenuItemDeSelect.PerformClick()
        Assert.Empty(main.lstTables.CheckedItems)
    End Sub

    <Fact>
    Public Sub NorthwindWithItsThirteenTablesIsCheckedWholeAndAModifiedOneIsNot()
        Dim main As frmMain = OpenDatabase("Northwind")
        ' ALPHA's Northwind raises no message and gets all 13 tables checked.
        Assert.Empty(Answering(Sub() main.MenuItemSelect.PerformClick()))
        Assert.Equal(13, main.lstTables.CheckedItems.Count)

        ' Disposing the old forms ensures OpenForm returns the main form opened against ZULU.
        Reset()
        main = OpenDatabase("Northwind", "ZULU")
        Dim seen As List(Of String) = Answering(Sub() main.MenuItemSelect.PerformClick())
        ' ZULU's Northwind is treated as modified. It raises one message and falls back to the
        ' two-table limit.
        Assert.StartsWith("Un-Registered!|Your Northwind DB has been modified", seen.Single)
        Assert.Equal(2, main.lstTables.CheckedItems.Count)
    End Sub

    <Fact>
    Public Sub RunScriptsTheProceduresWithGrantsBetweenHeaderAndFooter()
        Dim main As frmMain = OpenDatabase("Store")
        ' Answering "Yes" to the timestamp question keeps Stamp in the update's WHERE clause, as
        ' checked below.
        Dim seen As List(Of String) = Run(main, "Yes", "Orders", "OrderLines")
        Assert.StartsWith("Needed Information!|One of the selected tables contains a timestamp field!", seen.Single)
        Dim script As String = Lines(main.rtbResults.Text)
        Assert.StartsWith("USE Store" & vbLf & "GO" & vbLf & vbLf & "SET QUOTED_IDENTIFIER ON" & vbLf & "GO" & vbLf & "SET ANSI_NULLS ON" & vbLf & "GO" & vbLf & vbLf & "--Select", script)
        ' The footer turns QUOTED_IDENTIFIER off but sets ANSI_NULLS on again, as the header does.
        Assert.EndsWith("GO" & vbLf & vbLf & "SET QUOTED_IDENTIFIER OFF" & vbLf & "GO" & vbLf & "SET ANSI_NULLS ON" & vbLf & "GO" & vbLf & vbLf, script)
        ' Eleven names in all. Orders gets six, including a select by foreign key. OrderLines gets
        ' five, since its foreign key is part of its primary key. Each name carries the prefix and
        ' has its own GRANT, which matches "SP's Scripted : 11".
        For Each name As String In {"GetOrders", "GetOrders_OrderID", "GetOrders_CustomerID", "InsertOrders", "UpdateOrders_OrderID", "DeleteOrders_OrderID",
                                    "GetOrderLines", "GetOrderLines_OrderIDLineNo", "InsertOrderLines", "UpdateOrderLines_OrderID_LineNo", "DeleteOrderLines_OrderID_LineNo"}
            Assert.Contains("CREATE PROCEDURE [dbo].[usp_" & name & "]", script)
            Assert.Contains("GRANT EXECUTE ON [dbo].[usp_" & name & "] TO [webuser]", script)
        Next
        Assert.Contains("WHERE [OrderID]=@OrderID" & vbLf & "  AND [Stamp]=@Stamp", script)
        Assert.Contains("SP's Scripted : 11", main.lblRunTime.Text)
        Assert.Contains("Tables Selected : 2", main.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub AnsweringNoLeavesTheTimestampOutOfTheUpdate()
        Dim main As frmMain = OpenDatabase("Store")
        ' Answering "No" scripts the update without the Stamp column.
        Run(main, "No", "Orders")
        Dim script As String = Lines(main.rtbResults.Text)
        Assert.Contains("CREATE PROCEDURE [dbo].[usp_UpdateOrders_OrderID]", script)
        Assert.DoesNotContain("[Stamp]=@Stamp", script)
    End Sub

    <Fact>
    Public Sub ScriptClassObjectsWritesAClassPerTableAndSQLServerThatCompileAndReachTheServer()
        Dim main As frmMain = OpenDatabase("Store")
        ' A GUID-named folder keeps each run's files apart from every other run's.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)).FullName
        main.txtOutputDir.Text = folder
        main.chkbClassYes.Checked = True
        Check(main, "Orders", "OrderLines")
        ' The "Yes" answers the timestamp question. The program writes one class file per checked
        ' table, plus SQLServer.vb.
        Answering(Sub() main.btnRun.PerformClick(), "Yes")

        Dim files As String() = Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray
        Assert.Equal({"OrderLines.vb", "Orders.vb", "SQLServer.vb"}, files)
        ' SQLServer.vb must match the embedded resource's text exactly.
        Using resource As New StreamReader(GetType(frmMain).Assembly.GetManifestResourceStream("JalnoZo.SQLServer.vb"))
            Assert.Equal(resource.ReadToEnd, File.ReadAllText(Path.Combine(folder, "SQLServer.vb")))
        End Using
        Assert.Contains("Public Overloads Function InsertOrders(ByVal [CustomerID] As Integer, _", File.ReadAllText(Path.Combine(folder, "Orders.vb")))
        Dim library As Reflection.Assembly = Compiler.Compile(Directory.GetFiles(folder))
        ' Points the shared connection string at port 1 on localhost with a short timeout. Calls
        ' then fail quickly with SqlException, which shows the generated code does reach
        ' SqlClient.
        library.GetType("SQLServer").GetProperty("ConnectionString").SetValue(Nothing, "Data Source=localhost,1;User ID=x;Password=y;Connect Timeout=3")
        Assert.Throws(Of SqlClient.SqlException)(Sub() CallByName(Activator.CreateInstance(library.GetType("Orders")), "GetOrders", CallType.Method))
        Dim orderLines As Object = Activator.CreateInstance(library.GetType("OrderLines"))
        Assert.Throws(Of SqlClient.SqlException)(Sub() CallByName(orderLines, "InsertOrderLines", CallType.Method, 1, 2, 1.5D, 2.25D, New Byte() {1}, "SKU", 3))
        ' The call fails at the server, but the parameters are already in the private objParms
        ' collection, which is read here through reflection.
        Dim parms As SqlClient.SqlParameterCollection = CType(orderLines.GetType.GetField("objParms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(orderLines), SqlClient.SqlParameterCollection)
        ' Weight keeps its decimal value of 1.5, and Price is typed Decimal.
        Assert.Equal(Of Object)(1.5D, parms("@Weight").Value)
        Assert.Equal(SqlDbType.Decimal, parms("@Price").SqlDbType)
    End Sub

    <Fact>
    Public Sub OutputFolderDefaultsBesideTheProgramsFolderAndBrowseKeepsTheChosenOne()
        ' The registry version is the major version plus ".0". For example, a product version of
        ' 3.2.1 gives "3.0".
        Dim version As String = Application.ProductVersion.Split("."c)(0) & ".0"
        ' An empty stored Output value makes the form fall back to its default folder.
        Registry.LocalMachine.CreateSubKey("Software\QualaRex\JalnoZo\" & version & "\Output\").SetValue("Value", "")
        Dim main As frmMain = OpenDatabase("Store")
        ' The default is the parent of the startup folder plus "/Output\", exactly as built, and
        ' that folder is created.
        Assert.Equal(Path.GetDirectoryName(Application.StartupPath) & "/Output\", main.txtOutputDir.Text)
        Assert.True(Directory.Exists(Path.Combine(Path.GetDirectoryName(Application.StartupPath), "Output")))
        ' Trimming the trailing "/" means the browsed path gains exactly one "\".
        Dim folder As String = Path.GetTempPath.TrimEnd("/"c)
        main.FolderBrowserDialog1.SelectedPath = folder
        ' Answering closes the folder dialog without pressing a button, yet the preset
        ' SelectedPath is still taken.
        Answering(Sub() main.btnBrowse.PerformClick())
        Assert.Equal(folder & "\", main.txtOutputDir.Text)

        Reset()
        ' A fresh main form reads the browsed folder back, which shows the choice was stored.
        Assert.Equal(folder & "\", OpenDatabase("Store").txtOutputDir.Text)
    End Sub

    <Fact>
    Public Sub FileConnectGivesTheMainFormTheNewConnection()
        Dim main As frmMain = OpenDatabase("Store")
        Dim mdi As frmMainMDI = CType(main.MdiParent, frmMainMDI)
        mdi.MenuItemConnect.PerformClick()
        ' The Connect menu opens a new connect dialog as an MDI child of the same window.
        Dim child As frmStartup = CType(mdi.MdiChildren.Single(Function(f) TypeOf f Is frmStartup), frmStartup)
        child.cmbServers.Text = "ZULU"
        child.btnOK.PerformClick()
        ' OK on ZULU reloads the existing main form's catalogs from ZULU and closes the child
        ' dialog.
        Assert.Equal({"", "Northwind"}, Names(main.cmbCatalogs, "CATALOG_NAME"))
        Assert.DoesNotContain(child, mdi.MdiChildren)
    End Sub

End Class

' Lets the user pick a catalog from a SQL database connection, check tables in it and generate
' stored procedure scripts and Visual Basic class files for them. Setting ConnectionString fills
' the catalog combo, and choosing a catalog loads its user tables into lstTables and its users
' into the grantee combo. btnRun_Click then builds procedure text for every checked table into the
' results box. It also writes one class file per table, plus SQLServer.vb, into the output folder,
' whose path is kept in a machine-wide registry value keyed by major version. For unregistered
' copies the two check handlers share RefusedItem to keep checks within the demo table limit, and
' foreign keys are cached in ForeignKeys until the catalog changes.
Imports System.Data.SqlClient
Imports System.Text
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.IO

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Declarations"
    ''' <summary>
    ''' Kept so each StoreProcedure built in btnRun_Click receives the same connection string that
    ''' the ConnectionString setter gave to DB.
    ''' </summary>
    Private m_ConnectionString As String
    Private DB As New AppDB
    ''' <summary>
    ''' PrimaryKeys and Columns are reloaded for every table in btnRun_Click and handed to that
    ''' table's scripting objects.
    ''' </summary>
    Private PrimaryKeys As DataTable
    ''' <summary>
    ''' Cache of the catalog's foreign keys. btnRun_Click fills it only when it is Nothing, and
    ''' cmbCatalogs_SelectedValueChanged sets it back to Nothing, so it is refetched after each
    ''' catalog change or refresh.
    ''' </summary>
    Private ForeignKeys As DataTable
    Private Columns As DataTable
    ''' <summary>
    ''' Reset to 0 at the start of each run, passed to every scripting call and shown afterwards as
    ''' the count of procedures scripted.
    ''' </summary>
    Dim SPCount As Integer
    ''' <summary>
    ''' Set to True only by CheckForTimeStamps when the user answers Yes, and passed to every
    ''' StoreProcedure and ClassObject.
    ''' </summary>
    Private UpdateOnTimeStamp As Boolean = False
    Dim Globals As New Globals
    ''' <summary>
    ''' Copy of Globals.IsRegistered, refreshed on Load and whenever Registered is set, and read by
    ''' the check handler and the select-all menu.
    ''' </summary>
    Dim IsRegistered As Boolean = False
    ''' <summary>
    ''' Written by lstTables_ItemCheck while a catalog named NORTHWIND is selected. It is True only
    ''' if the list holds exactly the 13 expected table names, and MenuItemSelect_Click reads it to
    ''' stop early.
    ''' </summary>
    Dim GoodNorthwind As Boolean = True
    ' The item whose check lstTables_ItemCheck refused; Mono's ListView checks it all the same.
    Dim RefusedItem As ListViewItem = Nothing
#End Region

#Region "Form and Global Setting Events"

    ''' <summary>
    ''' Requires MdiParent to be set before the form loads, since the title goes on the parent
    ''' window. The output folder comes from the registry, or on first run is derived from the
    ''' startup path and saved back.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IsRegistered = Globals.IsRegistered
        MdiParent.Text = Globals.ProductName & CStr(IIf(IsRegistered = True, "", " UN-REGISTERED"))
        Me.ProgressBar.Visible = False
        Dim Dir As DirectoryInfo
        Dim KeyValue As String

        KeyValue = Application.ProductVersion
        KeyValue = KeyValue.Substring(0, KeyValue.IndexOf(".")) & ".0"

        ' The key is opened writable under the machine hive, so reading and creating it needs
        ' rights to write there.
        Dim OutKey As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & KeyValue & "\Output\", True)
        If IsNothing(OutKey) Then
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\QualaRex\JalnoZo\" & KeyValue & "\Output\").Close()
            OutKey = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & KeyValue & "\Output\", True)
            ' An empty value marks the folder as not yet chosen, which sends the next step to
            ' derive a default.
            OutKey.SetValue("Value", "")
        End If
        If Len(OutKey.GetValue("Value").ToString) = 0 Then
            ' Mid drops the drive letter and colon. A result whose only backslash is at index 0
            ' means the startup folder sits directly under the drive root. "C:\Tools" gives
            ' "C:\Tools\Output\", while "C:\Tools\bin" takes the parent and gives
            ' "C:\Tools\Output\". The parent is cut at the platform's own separator, so a path
            ' without backslashes keeps it too.
            If Mid(Application.StartupPath, 3).LastIndexOf("\") = 0 Then
                Me.txtOutputDir.Text = Application.StartupPath & "\" & "Output\"
            Else
                Me.txtOutputDir.Text = Mid(Application.StartupPath, 1, Application.StartupPath.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1) & "Output\"
            End If

            ' The derived default is stored so later starts read it from the registry instead.
            OutKey.SetValue("Value", Me.txtOutputDir.Text)
        Else
            Me.txtOutputDir.Text = OutKey.GetValue("Value").ToString
        End If
        OutKey.Close()
        Dir = New DirectoryInfo(Me.txtOutputDir.Text)
        ' A folder that cannot be created is left as it is, and the path is still shown and used.
        If Not (Dir.Exists) Then
            Try
                Dir.Create()
            Catch ex As Exception

            End Try
        End If

        Me.FolderBrowserDialog1.ShowNewFolderButton = True
        ' Seeds the browse dialog with the same folder, so btnBrowse_Click starts there.
        Me.FolderBrowserDialog1.SelectedPath = Me.txtOutputDir.Text

        lblStatus.Visible = False
        lblVersion.Text = Nothing
        ' If the version query fails the label stays empty rather than stopping the load.
        Try
            lblVersion.Text = "SQL Version: " & DB.GetVersion
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Setting it, with any value, re-reads the registration state from Globals, refreshes
    ''' IsRegistered and retitles the parent window.
    ''' </summary>
    Public WriteOnly Property Registered() As Boolean
        Set(ByVal Value As Boolean)
            IsRegistered = Globals.IsRegistered
            MdiParent.Text = Globals.ProductName & CStr(IIf(IsRegistered = True, "", " UN-REGISTERED"))
        End Set
    End Property

#End Region

#Region "Custom Sub and Function Properties"
    ''' <summary>
    ''' Called after connecting. The string goes to DB, then the catalog list is rebuilt and the
    ''' table list emptied.
    ''' </summary>
    Public WriteOnly Property ConnectionString() As String
        Set(ByVal Value As String)
            m_ConnectionString = Value

            DB.ConnectionString = m_ConnectionString
            Dim dt As DataTable = DB.GetCatalogs()
            ' A blank row at index 0 puts an empty choice first in the catalog combo.
            Dim blankrow As DataRow = dt.NewRow()
            blankrow.Item("CATALOG_NAME") = ""
            dt.Rows.InsertAt(blankrow, 0)

            ' ValueMember and DisplayMember are set before DataSource so the binding uses
            ' CATALOG_NAME from the start.
            Me.cmbCatalogs.ValueMember = "CATALOG_NAME"
            Me.cmbCatalogs.DisplayMember = "CATALOG_NAME"
            Me.cmbCatalogs.DataSource = dt

            ' Columns are created only once, and clearing the items drops the tables of the
            ' previous connection.
            InitializelstTables()
            lstTables.Items.Clear()

        End Set
    End Property

    ''' <summary>
    ''' Runs on every catalog change and on Refresh. Table and user loads are tried separately, so a
    ''' failure in one still lets the other fill its list.
    ''' </summary>
    Private Sub cmbCatalogs_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCatalogs.SelectedValueChanged
        ' Cleared first so the next run fetches foreign keys for this catalog instead of reusing
        ' the previous one's.
        ForeignKeys = Nothing
        ' SelectedValue can be Nothing while the combo is being bound.
        If IsNothing(Me.cmbCatalogs.SelectedValue) Then
            Exit Sub
        End If

        Dim dt As DataTable

        DB.SetCatalog = Me.cmbCatalogs.SelectedValue

        Try
            ' Only user tables are asked for, and BindlstTables keeps the old list when none come
            ' back.
            dt = DB.GetTables(AppDB.Tables.Users)
            BindlstTables(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Try
            ' Set Available User Combo Contents
            Dim dtUsers As DataTable = DB.GetUsers
            ' Rows.Count is used as a Boolean here. Any nonzero count binds the list, and zero
            ' leaves the user combo with its previous contents.
            If dtUsers.Rows.Count Then

                Dim blankrow As DataRow = dtUsers.NewRow()
                ' The blank first row lets a run choose no grantee, and btnRun_Click treats that
                ' empty text as no user selected.
                blankrow.Item("NAME") = ""
                dtUsers.Rows.InsertAt(blankrow, 0)

                Me.cmbUsers.ValueMember = "NAME"
                Me.cmbUsers.DisplayMember = "NAME"
                Me.cmbUsers.DataSource = dtUsers

            End If
        Catch ex As Exception

            MsgBox(ex.Message)
        End Try

        Me.lstTables.Focus()

    End Sub

#End Region

#Region "lstTables Sub's and Functions"

    ''' <summary>
    ''' An empty table leaves the current list untouched, including rows of a previously chosen
    ''' catalog.
    ''' </summary>
    Private Sub BindlstTables(ByVal dt As DataTable)
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If
        InitializelstTables()
        lstTables.Items.Clear()

        ' Each row gets an empty item text under the Select column and three subitems, so schema,
        ' table name and create date sit at SubItems 1, 2 and 3. btnRun_Click, CheckForTimeStamps
        ' and lstTables_ItemCheck read indices 1 and 2.
        Dim dv As DataView = New DataView(dt)
        dv.Sort = "TABLE_NAME DESC"
        Dim i As Integer

        For i = 0 To dv.Count - 1
            Dim lvi As New ListViewItem
            Dim BackColor As Color = Color.LightGray
            ' Items.Count Mod 2 converts to Boolean, so a row added at an even index (0, 2, 4) is
            ' LightGray and one at an odd index is WhiteSmoke.
            If lstTables.Items.Count Mod 2 Then
                BackColor = Color.WhiteSmoke
            End If
            lvi.UseItemStyleForSubItems = True
            lvi.BackColor = BackColor
            lvi.SubItems.Add(dv(i)("TABLE_SCHEMA").ToString)
            lvi.SubItems.Add(dv(i)("TABLE_NAME").ToString)
            lvi.SubItems.Add(Format(dv(i)("DATE_CREATED"), "MM/dd/yyyy"))
            lstTables.Items.Add(lvi)
        Next
    End Sub

    ''' <summary>
    ''' Runs its setup only while the list has no columns, so repeated calls from the
    ''' ConnectionString setter and BindlstTables do nothing after the first. The column order fixes
    ''' the subitem indices used elsewhere, and Main_Resize resizes Columns(2), the Table column.
    ''' </summary>
    Private Sub InitializelstTables()
        If lstTables.Columns.Count > 0 Then
            Exit Sub
        End If

        lstTables.View = View.Details
        lstTables.LabelEdit = False
        lstTables.AllowColumnReorder = False
        lstTables.FullRowSelect = True
        lstTables.GridLines = False
        lstTables.Sorting = SortOrder.Ascending
        lstTables.CheckBoxes = True

        lstTables.Columns.Add("Select", 50, HorizontalAlignment.Center)
        lstTables.Columns.Add("Schema", 75, HorizontalAlignment.Left)
        lstTables.Columns.Add("Table", 300, HorizontalAlignment.Left)

        lstTables.Columns.Add("Create Date", 100, HorizontalAlignment.Left)

    End Sub


#End Region

#Region "btnRun_Click Sub"

    ''' <summary>
    ''' Validates the choices, optionally asks about timestamp columns, then walks the checked
    ''' tables. Procedure text for all tables collects in SC and goes to rtbResults at the end,
    ''' while each table's class text is written to its own file as soon as it is built.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click

        ' Class output alone is enough to run, and so is any procedure type without the class.
        If Me.chkbClassYes.Checked = False And Me.chkbInsert.Checked = False And Me.chkbSelect.Checked = False And Me.chkbUpdate.Checked = False And Me.chkbDelete.Checked = False Then
            MsgBox("You must select Create Class or at least one type of SP!", MsgBoxStyle.OkOnly, "Warning!")
            Exit Sub
        End If

        ' OK continues without a grantee, and only Cancel stops the run.
        If Me.cmbUsers.Text = Nothing And (Me.chkbInsert.Checked = True Or Me.chkbSelect.Checked = True Or Me.chkbUpdate.Checked = True Or Me.chkbDelete.Checked = True) Then
            If MsgBox("User Not Selected to Grant Execute Permissions to!", MsgBoxStyle.OkCancel, "Warning!") = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        If Me.lstTables.CheckedIndices.Count = 0 Then
            MsgBox("You must select at least one table!", MsgBoxStyle.OkOnly, "Warning!")
            Exit Sub
        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim StartTime As DateTime = DateTime.Now()
        Me.lblRunTime.Text = Nothing
        Me.lblRunTime.Visible = False

        Me.ProgressBar.Visible = True
        Me.ProgressBar.Value = 0
        Me.ProgressBar.Minimum = 0
        ' The bar is sized to the checked tables. CheckForTimeStamps steps it too, which is why it
        ' is reset again below before scripting.
        Me.ProgressBar.Maximum = Me.lstTables.CheckedItems.Count
        Me.ProgressBar.Step = 1

        If Me.chkbUpdate.Checked Or chkbClassYes.Checked Then
            lblStatus.Text = "Checking for TimeStamp fields"
            lblStatus.Visible = True
            System.Windows.Forms.Application.DoEvents()
            ' Asked before scripting because UpdateOnTimeStamp must be settled before the first
            ' StoreProcedure and ClassObject are built.
            CheckForTimeStamps()
        End If

        lblStatus.Text = "Scripting Selection"
        lblStatus.Visible = True
        System.Windows.Forms.Application.DoEvents()
        SPCount = 0

        Dim Index As Integer
        Dim Schema As String

        Dim SC As StringBuilder
        Dim SCC As StringBuilder
        Dim Header As SPHeaderFooter
        Dim iNumberOfLinesInClass As Integer = 0

        Dim EndTime As DateTime
        Me.lblRunTime.Text = Nothing
        Me.lblRunTime.Visible = False

        Me.ProgressBar.Visible = True
        ' This second reset undoes the steps taken by CheckForTimeStamps, so the bar measures only
        ' the scripting loop.
        Me.ProgressBar.Value = 0
        Me.ProgressBar.Minimum = 0
        Me.ProgressBar.Maximum = Me.lstTables.CheckedItems.Count
        Me.ProgressBar.Step = 1

        Me.Cursor = Cursors.WaitCursor
        rtbResults.DetectUrls = True

        Header = New SPHeaderFooter
        SC = New StringBuilder

        SCC = New StringBuilder
        ' With no procedure type checked, SC holds only a note. Otherwise it opens with USE for
        ' the chosen catalog, GO and the header, matched by the footer appended after the loop.
        If Me.chkbInsert.Checked = False And Me.chkbSelect.Checked = False And Me.chkbUpdate.Checked = False And Me.chkbDelete.Checked = False Then

            SC.Append("Scripting Class Objects only!")

        Else
            SC.Append("USE " & CStr(cmbCatalogs.SelectedValue) & vbCrLf)
            SC.Append("GO" & vbCrLf & vbCrLf)
            SC.Append(Header.ScriptHeaderSP)
        End If

        ' The bar steps before the table's data loads, so a table skipped after an error still
        ' counts toward it.
        For Each Index In lstTables.CheckedIndices
            ProgressBar.PerformStep()
            Schema = lstTables.Items(Index).SubItems(1).Text
            Dim TableName As String = lstTables.Items(Index).SubItems(2).Text
            Try
                ' A failed load shows its message and skips this table only, and the run continues
                ' with the next.
                PrimaryKeys = DB.GetPrimaryKeys(TableName)
            Catch ex As Exception
                MsgBox(ex.Message)
                Continue For
            End Try

            ' Foreign keys cover the whole catalog, so they are fetched once and reused for every
            ' table and for later runs until the catalog changes.
            If IsNothing(ForeignKeys) Then
                Try
                    ForeignKeys = DB.GetForeignKeys()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Continue For
                End Try
            End If

            Try
                Columns = DB.GetColumns_TblName(TableName)
            Catch ex As Exception
                MsgBox(ex.Message)
                Continue For
            End Try

            ' Every table shares the grantee, the timestamp choice and the procedure prefix taken
            ' from the form.
            Dim SP As New StoreProcedure(cmbCatalogs.SelectedValue, m_ConnectionString, Schema, TableName, PrimaryKeys, ForeignKeys, Columns, Me.cmbUsers.Text, UpdateOnTimeStamp, txtSPPrefix.Text)


            If Me.chkbSelect.Checked = True Then
                SC.Append("--Select, Scripted using JalnoZo " & Globals.HomePage & " --" & vbCrLf)
                ' Each scripting call receives SPCount, whose final value is reported as the
                ' number of procedures scripted.
                SC.Append(SP.ScriptSelectSP(SPCount))
            End If

            If Me.chkbInsert.Checked = True Then
                SC.Append("--Insert,  Scripted using JalnoZo " & Globals.HomePage & " --" & vbCrLf)
                SC.Append(SP.ScriptInsertSP(SPCount))
            End If

            If Me.chkbUpdate.Checked = True Then
                SC.Append("--Update,  Scripted using JalnoZo " & Globals.HomePage & " --" & vbCrLf)
                SC.Append(SP.ScriptUpdateSP(SPCount))
            End If

            If Me.chkbDelete.Checked = True Then
                SC.Append("--Delete,  Scripted using JalnoZo " & Globals.HomePage & " --" & vbCrLf)
                SC.Append(SP.ScriptDeleteSP(SPCount))
            End If

            If Me.chkbClassYes.Checked Then

                ' A fresh builder per table, so each file holds one table's class: the header, the
                ' four class sections in fixed order, then the footer.
                SCC = New StringBuilder
                Dim [Class] As New ClassObject(Schema, TableName, PrimaryKeys, ForeignKeys, Columns, SPCount, Me.cmbUsers.Text, UpdateOnTimeStamp, txtSPPrefix.Text)

                SCC.Append([Class].ScriptClassHeader)
                SCC.Append([Class].ScriptClass(ClassObject.ClassType.SelectGet))
                SCC.Append([Class].ScriptClass(ClassObject.ClassType.Insert))
                SCC.Append([Class].ScriptClass(ClassObject.ClassType.Update))
                SCC.Append([Class].ScriptClass(ClassObject.ClassType.Delete))
                SCC.Append([Class].ScriptClassFooter)
                ' A trailing separator is added once so the file name can be appended directly,
                ' for example "D:\Out" becomes "D:\Out\Orders.vb".
                If Not (txtOutputDir.Text.EndsWith("\") Or txtOutputDir.Text.EndsWith("/")) Then
                    txtOutputDir.Text &= "\"
                End If

                Try
                    ' The old file is deleted first because Binary mode writes over an existing
                    ' file from its start without shortening it. Errors such as the file not
                    ' existing are ignored.
                    Kill(txtOutputDir.Text & TableName & ".vb")
                Catch ex As Exception

                End Try

                ' File number 1 is opened and closed per table, so it is free again for the next
                ' table and for WriteSQLServer.
                FileOpen(1, Me.txtOutputDir.Text & TableName & ".vb", OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
                FilePut(1, SCC.ToString)
                FileClose(1)

                ' A throwaway RichTextBox splits the class text into lines, and its count is added
                ' to the class total reported at the end.
                Dim rtbClass As New RichTextBox
                rtbClass.Text = SCC.ToString

                iNumberOfLinesInClass += rtbClass.Lines.Length
                rtbClass.Dispose()

            End If
        Next

        ' The SQLServer.vb support file is written once per run after all table classes, even if
        ' every table was skipped.
        If Me.chkbClassYes.Checked = True Then
            WriteSQLServer()
        End If

        If Me.chkbInsert.Checked = True Or Me.chkbSelect.Checked = True Or Me.chkbUpdate.Checked = True Or Me.chkbDelete.Checked = True Then
            SC.Append(Header.ScriptFooterSP)
        End If

        ' The procedure text is shown only once the loop is done, so the box changes in a single
        ' step.
        Me.rtbResults.ScrollToCaret()
        Me.rtbResults.Text = SC.ToString

        Me.Cursor = Cursors.Default
        Me.ProgressBar.Visible = False

        EndTime = Date.Now()
        ' Each part of the elapsed time is printed unpadded, so 65 seconds shows as 0:1:5.
        Me.lblStatus.Text = "Execution Time: " + EndTime.Subtract(StartTime).Hours.ToString + ":" + EndTime.Subtract(StartTime).Minutes.ToString + ":" + EndTime.Subtract(StartTime).Seconds.ToString
        Me.lblStatus.Text &= " Tables Selected : " & lstTables.CheckedIndices.Count.ToString
        Me.lblRunTime.Text = " SP's Scripted : " & SPCount.ToString
        ' This line count is taken from the whole results box, so the header, footer and the
        ' comment line before each procedure are included.
        Me.lblRunTime.Text &= " SP Scripted Lines : " & Me.rtbResults.Lines.Length.ToString
        Me.lblRunTime.Text &= " Class Scripted Lines : " & iNumberOfLinesInClass.ToString

        Me.lblRunTime.Visible = True
        Me.lblStatus.Visible = True

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

#End Region

#Region "CheckForTimeStamps Sub"

    ''' <summary>
    ''' Scans the columns of the whole catalog, loaded by the combo's text, for type timestamp and
    ''' matches them to checked tables by table name alone, so schema is ignored. The first Yes sets
    ''' UpdateOnTimeStamp and ends the scan. A No lets the scan go on and ask again at the next
    ''' match.
    ''' </summary>
    Private Sub CheckForTimeStamps()

        ' Get the column data table
        Dim Columns As DataTable
        Dim ColView As New DataView

        ' If loading fails, ColView stays the empty view made above, its count is 0 and no
        ' question is asked.
        Try
            Columns = DB.GetColumns_DBName(cmbCatalogs.Text)
            ColView = New DataView(Columns)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim Index As Integer

        If ColView.Count > 0 Then
            ColView.RowFilter = String.Format("TYPE='{0}'", "timestamp")
            For Each Index In lstTables.CheckedIndices
                ' Steps the shared progress bar once per checked table until a Yes ends the scan,
                ' and btnRun_Click resets the bar afterwards.
                ProgressBar.PerformStep()
                Dim i As Integer
                For i = 0 To ColView.Count - 1
                    If CStr(ColView(i).Item("TABLE_NAME")) = lstTables.Items(Index).SubItems(2).Text Then
                        If MsgBox("One of the selected tables contains a timestamp field!  Include Timestamp in Update Where Clause?", MsgBoxStyle.YesNo, "Needed Information!") = MsgBoxResult.Yes Then
                            UpdateOnTimeStamp = True
                            Exit Sub
                        End If


                    End If
                Next
            Next
        End If
    End Sub
#End Region

#Region "Functions to create needed sql classes for Application"
    ''' <summary>
    ''' Copies the text of the embedded SQLServer.vb resource into the output folder. If the
    ''' resource is missing the stream is Nothing, and the StreamReader constructor throws before
    ''' any file is touched.
    ''' </summary>
    Private Sub WriteSQLServer()
        Dim asm As Assembly = Assembly.GetExecutingAssembly
        Dim strM As StreamReader = New StreamReader(asm.GetManifestResourceStream("JalnoZo.SQLServer.vb"))

        If Not (txtOutputDir.Text.EndsWith("\") Or txtOutputDir.Text.EndsWith("/")) Then
            txtOutputDir.Text &= "\"
        End If

        Try
            ' Deleted first for the same reason as the class files: Binary writing would leave the
            ' tail of a longer old file.
            Kill(txtOutputDir.Text & "SQLServer.vb")
        Catch ex As Exception

        End Try

        FileOpen(1, Me.txtOutputDir.Text & "SQLServer.vb", OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
        FilePut(1, strM.ReadToEnd)
        FileClose(1)
        strM.Close()

    End Sub

#End Region

#Region "Main_Resize Sub Function"

    ''' <summary>
    ''' Keeps the option panel 10 pixels right of the list and gives the Table column the list width
    ''' minus 250, which is room for the other three columns' 225 pixels plus 25. The column guard
    ''' covers resizes that happen before InitializelstTables has run.
    ''' </summary>
    Private Sub Main_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        pnlGroup.Left = Me.lstTables.Width + Me.lstTables.Left + 10
        If lstTables.Columns.Count > 0 Then
            lstTables.Columns(2).Width = Me.lstTables.Width - 250
        End If
    End Sub

#End Region

#Region "rtbResults and Context Menu Select Copy Paste Sub's and Functions"

    ''' <summary>
    ''' The three zoom items set factors of 1, 1.5 and 2.
    ''' </summary>
    Private Sub MenuItemZoom100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom100.Click
        Me.rtbResults.ZoomFactor = 1
    End Sub

    Private Sub MenuItemZoom200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom200.Click
        Me.rtbResults.ZoomFactor = 1.5
    End Sub

    Private Sub MenuItemZoom300_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom300.Click
        Me.rtbResults.ZoomFactor = 2
    End Sub

    Private Sub MenuItemPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPaste.Click
        Me.rtbResults.Paste()
    End Sub

    Private Sub MenuItemCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopy.Click
        Me.rtbResults.Copy()
    End Sub

    Private Sub MenuItemSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSelectAll.Click
        Me.rtbResults.SelectionStart = 0
        Me.rtbResults.SelectionLength = Me.rtbResults.MaxLength
    End Sub

    Private Sub MenuItemCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCut.Click
        Me.rtbResults.Cut()
    End Sub

    Private Sub MenuItemUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemUndo.Click
        Me.rtbResults.Undo()
    End Sub

    Private Sub rtbResults_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtbResults.LinkClicked
        ' URLs show as links because btnRun_Click sets DetectUrls. The link text, such as the home
        ' page in each procedure's comment line, is handed to Globals.OpenPage.
        Globals.OpenPage(e.LinkText)
    End Sub

#End Region

#Region "Context menu lstTables"
    ''' <summary>
    ''' Checks items in order, and each check passes through lstTables_ItemCheck. For an
    ''' unregistered copy whose NORTHWIND list was found modified, it stops after the first index
    ''' past the limit. With a DemoTableCount of 5, indices 0 to 4 are checked, index 5 is tried and
    ''' refused, then the loop ends. For other catalogs GoodNorthwind keeps its last value, so while
    ''' it is True the loop continues and ItemCheck refuses each later item.
    ''' </summary>
    Private Sub MenuItemSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSelect.Click
        Dim i As Integer
        For i = 0 To Me.lstTables.Items.Count - 1
            Me.lstTables.Items(i).Checked = True
            If IsRegistered = False And i > Globals.DemoTableCount - 1 And GoodNorthwind = False Then
                Exit Sub
            End If
        Next
    End Sub

    Private Sub MenuItemDeSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDeSelect.Click
        ' Each uncheck also passes through lstTables_ItemCheck.
        Dim lvi As ListViewItem
        For Each lvi In lstTables.Items
            lvi.Checked = False
        Next
    End Sub

    Private Sub MenuItemOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim OptionDialog As New Options
        OptionDialog.ShowDialog()

    End Sub

    ''' <summary>
    ''' Reloads tables and users for the current catalog and clears the cached foreign keys.
    ''' </summary>
    Private Sub MenuItemRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRefresh.Click
        Me.cmbCatalogs_SelectedValueChanged(Nothing, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' Lets the user pick the output folder and stores it under the same version-keyed registry
    ''' value that Main_Load reads.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Me.txtOutputDir.Text = Me.txtOutputDir.Text.Replace("/", "\")
        ' On Cancel the dialog keeps its previous SelectedPath, and that path is copied back and
        ' saved.
        Me.FolderBrowserDialog1.ShowDialog()
        Me.txtOutputDir.Text = Me.FolderBrowserDialog1.SelectedPath

        ' SelectedPath normally has no trailing separator, so one is added: "D:\Out" becomes
        ' "D:\Out\".
        If Not (txtOutputDir.Text.EndsWith("\") Or txtOutputDir.Text.EndsWith("/")) Then
            txtOutputDir.Text &= "\"
        End If

        Dim KeyValue As String
        KeyValue = Application.ProductVersion
        KeyValue = KeyValue.Substring(0, KeyValue.IndexOf(".")) & ".0"

        Dim BrowseKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & KeyValue & "\Output\", True)
        ' Created here if missing, as in Main_Load.
        If IsNothing(BrowseKey) Then
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\QualaRex\JalnoZo\" & KeyValue & "\Output\").Close()
            BrowseKey = Registry.LocalMachine.OpenSubKey("Software\QualaRex\JalnoZo\" & KeyValue & "\Output\", True)
        End If
        BrowseKey.SetValue("Value", txtOutputDir.Text)
        BrowseKey.Close()
    End Sub


    ''' <summary>
    ''' FilterIndex is 1-based, so 3 preselects the all-files filter, and the dialog opens in the
    ''' output folder.
    ''' </summary>
    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        Me.OpenFileDialog1.Filter = "C# Source (*.cs)|*.cs|Visual Basic Source (*.vb)|*.vb|All files (*.*)|*.*"
        Me.OpenFileDialog1.FilterIndex = 3
        Me.OpenFileDialog1.ShowHelp = True
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.InitialDirectory = Me.txtOutputDir.Text
        Me.OpenFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Enforces the demo limit for unregistered copies. Only indices below Globals.DemoTableCount
    ''' may be checked, except in a catalog named NORTHWIND whose list is exactly the 13 expected
    ''' tables. A refused check is turned into Unchecked and its item is remembered in RefusedItem
    ''' for lstTables_ItemChecked.
    ''' </summary>
    Private Sub lstTables_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstTables.ItemCheck
        ' The refused item being unchecked again by lstTables_ItemChecked.
        If e.NewValue = CheckState.Unchecked And Not IsNothing(RefusedItem) Then Exit Sub
        ' Any other change clears the remembered item, so a stale one cannot swallow a later
        ' uncheck.
        RefusedItem = Nothing
        If IsRegistered = False Then
            ' CStr of a Nothing selection gives an empty string, so having no catalog simply takes
            ' the non-NORTHWIND branch.
            If CStr(cmbCatalogs.SelectedValue).ToUpper = "NORTHWIND" Then
                GoodNorthwind = True
                Dim TableCount As Integer
                For TableCount = 0 To lstTables.Items.Count - 1
                    Dim SelectedTableName As String = lstTables.Items(TableCount).SubItems(2).Text
                    ' The empty Case branches are the accepted names. Any other name marks the
                    ' list as modified and stops the scan.
                    Select Case SelectedTableName.ToUpper
                        Case "TERRITORIES"
                        Case "SUPPLIERS"
                        Case "SHIPPERS"
                        Case "REGION"
                        Case "PRODUCTS"
                        Case "ORDERS"
                        Case "ORDER DETAILS"
                        Case "EMPLOYEETERRITORIES"
                        Case "EMPLOYEES"
                        Case "CUSTOMERS"
                        Case "CUSTOMERDEMOGRAPHICS"
                        Case "CUSTOMERCUSTOMERDEMO"
                        Case "CATEGORIES"
                        Case Else
                            GoodNorthwind = False
                            Exit For
                    End Select
                Next
                ' The count must also be 13, so a list missing some of the names is treated as
                ' modified too.
                If lstTables.Items.Count <> 13 Then
                    GoodNorthwind = False
                End If
                ' With DemoTableCount at 5, index 4 is the last allowed one and index 5 is refused
                ' when the list is modified.
                If e.Index > Globals.DemoTableCount - 1 And GoodNorthwind = False Then
                    MsgBox("Your Northwind DB has been modified from the default installation!" & vbCrLf & vbCrLf & "You can only select the top " & Globals.DemoTableCount.ToString & " tables until you register your copy!" & vbCrLf & " Register your copy via Menu, Help/Register" & vbCrLf, MsgBoxStyle.Critical, "Un-Registered!")
                    ' 0 is CheckState.Unchecked, so the click leaves the item unchecked.
                    e.NewValue = 0
                    RefusedItem = lstTables.Items(e.Index)
                    Exit Sub
                End If

            Else
                ' Outside NORTHWIND the limit applies to every list, with no exception for the
                ' table names.
                If e.Index > Globals.DemoTableCount - 1 Then
                    MsgBox("You can only select the top " & Globals.DemoTableCount.ToString & " tables until you register your copy!" & vbCrLf & " Register your copy via Menu, Help/Register" & vbCrLf, MsgBoxStyle.Critical, "Un-Registered!")
                    e.NewValue = 0
                    RefusedItem = lstTables.Items(e.Index)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Where the list checks an item whose check was refused, it is unchecked again, so the demo
    ''' limit holds there too.
    ''' </summary>
    Private Sub lstTables_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstTables.ItemChecked
        ' Unchecking here raises lstTables_ItemCheck while RefusedItem still holds this item, so
        ' that handler returns at once without a second message. The field is cleared only
        ' afterwards.
        If e.Item Is RefusedItem And e.Item.Checked Then e.Item.Checked = False
        RefusedItem = Nothing
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dlgHelp As New frmHelp
        dlgHelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' A catalog change clears earlier output so results from another catalog are not left on
    ''' screen.
    ''' </summary>
    Private Sub cmbCatalogs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCatalogs.SelectedIndexChanged
        rtbResults.Clear()
        lblStatus.Text = Nothing
    End Sub
End Class

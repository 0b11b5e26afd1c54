' Stand-in for SQL Server, which this machine does not have, reached the way the program reaches
' it: System.Data.OleDb with the SQLOLEDB provider, and System.Data.Sql.SqlDataSourceEnumerator.
' Mono's System.Data holds only shells for both, so these types are used in their place. Only the
' members the program calls are here.
'
' Its servers are folders under the folder that the JALNOZO_SQLSERVERS variable names, one per
' instance: "HOST" for a default instance, "HOST$INSTANCE" for a named one. Each holds
' instance.xml (<Server Version="..." Clustered="No"/> and <Login Name="..." Password="..."/>
' elements) and one plain XML file per database, read with DataSet.ReadXml, whose elements are
' <Table Schema Name Type Created/>, <Column Table Name Type Length Precision Scale Identity
' Nullable Computed/> in column order, <PrimaryKey Table Column/> in key order,
' <ForeignKey Table Column ReferencedTable ReferencedColumn/> and <User Name Access/>.

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        VarWChar = 202
    End Enum

    Public Class OleDbException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Catalogs As New Guid("c8b52211-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Foreign_Keys As New Guid("c8b522c4-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Primary_Keys As New Guid("c8b522c5-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Procedures As New Guid("c8b52224-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Provider_Types As New Guid("c8b5222c-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Private m_Folder As String
        Private m_Database As String
        Private m_State As ConnectionState = ConnectionState.Closed

        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return m_State
            End Get
        End Property

        Public ReadOnly Property ServerVersion() As String
            Get
                RequireOpen()
                ' The version comes from the Version attribute of instance.xml exactly as written,
                ' whereas the .NET OleDbConnection gives the server's version formatted as
                ' ##.##.####.
                Return StandInServer.Text(StandInServer.Rows(StandInServer.ReadInstance(m_Folder), "Server")(0), "Version")
            End Get
        End Property

        ''' <summary>
        ''' Windows authentication is let in; a SQL Server login must be listed with its password.
        ''' </summary>
        Public Sub Open()
            ' The .NET OleDbConnection throws InvalidOperationException when Open is called on a
            ' connection that is already open; this stub opens again without that check.
            Dim settings As New System.Data.Common.DbConnectionStringBuilder
            settings.ConnectionString = ConnectionString
            Dim folder As String = StandInServer.InstanceFolder(Setting(settings, "Data Source"))
            If folder Is Nothing Then Throw New OleDbException("SQL Server does not exist or access denied.")
            If Setting(settings, "Integrated Security") = "" Then
                Dim user As String = Setting(settings, "User ID")
                Dim known As Boolean = False
                For Each login As DataRow In StandInServer.Rows(StandInServer.ReadInstance(folder), "Login")
                    If String.Equals(StandInServer.Text(login, "Name"), user, StringComparison.OrdinalIgnoreCase) And StandInServer.Text(login, "Password") = Setting(settings, "Password") Then known = True
                Next
                If Not known Then Throw New OleDbException("Login failed for user '" & user & "'.")
            End If
            m_Folder = folder
            m_State = ConnectionState.Open
            If Setting(settings, "Initial Catalog") <> "" Then
                Try
                    ChangeDatabase(Setting(settings, "Initial Catalog"))
                Catch
                    Close()
                    Throw
                End Try
            End If
        End Sub

        Public Sub Close()
            m_State = ConnectionState.Closed
            m_Database = Nothing
        End Sub

        Public Sub ChangeDatabase(ByVal database As String)
            RequireOpen()
            Dim file As String = System.IO.Path.Combine(m_Folder, database & ".xml")
            ' The .NET OleDbConnection throws ArgumentException for an empty database name; this
            ' stub throws OleDbException for it, as it does for a database file it cannot find.
            If database = "" Or String.Equals(database, "instance", StringComparison.OrdinalIgnoreCase) Or Not System.IO.File.Exists(file) Then
                Throw New OleDbException("Could not locate entry in sysdatabases for database '" & database & "'.")
            End If
            m_Database = file
        End Sub

        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            RequireOpen()
            Dim dt As New DataTable
            Dim names As String()
            If schema = OleDbSchemaGuid.Catalogs Then
                names = {"CATALOG_NAME"}
                AddColumns(dt, names)
                For Each file As String In System.IO.Directory.GetFiles(m_Folder, "*.xml")
                    If Not System.IO.Path.GetFileName(file).Equals("instance.xml", StringComparison.OrdinalIgnoreCase) Then dt.Rows.Add(System.IO.Path.GetFileNameWithoutExtension(file))
                Next
                dt.DefaultView.Sort = "CATALOG_NAME"
                dt = dt.DefaultView.ToTable
            ElseIf schema = OleDbSchemaGuid.Tables Then
                names = {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                AddColumns(dt, names)
                dt.Columns.Add("DATE_CREATED", GetType(Date))
                For Each t As DataRow In StandInServer.Rows(Database, "Table")
                    dt.Rows.Add(Catalog, StandInServer.Text(t, "Schema"), StandInServer.Text(t, "Name"), StandInServer.Text(t, "Type"), Date.Parse(StandInServer.Text(t, "Created"), Globalization.CultureInfo.InvariantCulture))
                Next
            ElseIf schema = OleDbSchemaGuid.Primary_Keys Then
                names = {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME"}
                AddColumns(dt, names)
                dt.Columns.Add("COLUMN_NAME")
                dt.Columns.Add("ORDINAL", GetType(Integer))
                Dim db As DataSet = Database()
                For Each k As DataRow In StandInServer.Rows(db, "PrimaryKey")
                    Dim table As String = StandInServer.Text(k, "Table")
                    dt.Rows.Add(Catalog, SchemaOf(db, table), table, StandInServer.Text(k, "Column"), dt.Select("TABLE_NAME = '" & table.Replace("'", "''") & "'").Length + 1)
                Next
            ElseIf schema = OleDbSchemaGuid.Foreign_Keys Then
                names = {"PK_TABLE_CATALOG", "PK_TABLE_SCHEMA", "PK_TABLE_NAME", "FK_TABLE_CATALOG", "FK_TABLE_SCHEMA", "FK_TABLE_NAME"}
                AddColumns(dt, names)
                dt.Columns.Add("PK_COLUMN_NAME")
                dt.Columns.Add("FK_COLUMN_NAME")
                Dim db As DataSet = Database()
                For Each k As DataRow In StandInServer.Rows(db, "ForeignKey")
                    Dim pkTable As String = StandInServer.Text(k, "ReferencedTable")
                    Dim fkTable As String = StandInServer.Text(k, "Table")
                    dt.Rows.Add(Catalog, SchemaOf(db, pkTable), pkTable, Catalog, SchemaOf(db, fkTable), fkTable, StandInServer.Text(k, "ReferencedColumn"), StandInServer.Text(k, "Column"))
                Next
            Else
                ' The .NET method answers many other schema rowsets and gives each rowset more
                ' columns than the few this stub builds.
                Throw New NotSupportedException("The SQL Server stand-in does not answer the schema rowset " & schema.ToString & ".")
            End If
            ' Each restriction given filters the rowset's restriction column at its position.
            For i As Integer = 0 To Math.Min(restrictions.Length, names.Length) - 1
                ' The loop reads restrictions.Length, so this stub throws when no restrictions
                ' array is given, unlike the .NET method, which accepts Nothing there.
                If restrictions(i) IsNot Nothing Then
                    For Each row As DataRow In dt.Select()
                        If Not String.Equals(CStr(row(names(i))), CStr(restrictions(i)), StringComparison.OrdinalIgnoreCase) Then row.Delete()
                    Next
                End If
            Next
            dt.AcceptChanges()
            Return dt
        End Function

        ''' <summary>
        ''' Answers the SQL texts that AppDB sends; any other text throws.
        ''' </summary>
        Friend Function Execute(ByVal command As OleDbCommand) As DataTable
            RequireOpen()
            Dim sql As String = command.CommandText
            Dim db As DataSet = Database()
            Dim dt As New DataTable
            ' A real provider sends any SQL text to the server; this stub matches only the users
            ' query and the two column queries, character for character, and throws OleDbException
            ' for any other text.
            If sql = "SELECT SYSUSERS.NAME FROM SYSUSERS WHERE SYSUSERS.hasdbaccess =1ORDER BY SYSUSERS.NAME" Then
                dt.Columns.Add("NAME")
                For Each u As DataRow In StandInServer.Rows(db, "User")
                    If StandInServer.Text(u, "Access") = "1" Then dt.Rows.Add(StandInServer.Text(u, "Name"))
                Next
                dt.DefaultView.Sort = "NAME"
                Return dt.DefaultView.ToTable
            End If
            Dim whole As Boolean = sql.StartsWith("SELECT SYSOBJECTS.NAME as TABLE_NAME, SYSCOLUMNS.NAME, ") And sql.EndsWith("WHERE SYSobjects.XTYPE = 'U'ORDER BY SYSobjects.name, SYSCOLUMNS.COLID")
            If Not whole And Not (sql.StartsWith("SELECT SYSCOLUMNS.NAME, ") And sql.EndsWith("WHERE SYSobjects.name = ? ORDER BY SYSCOLUMNS.COLID")) Then
                Throw New OleDbException("The SQL Server stand-in does not answer this SQL text: " & sql)
            End If
            If whole Then dt.Columns.Add("TABLE_NAME")
            dt.Columns.Add("NAME")
            dt.Columns.Add("LENGTH", GetType(Short))
            dt.Columns.Add("XPREC", GetType(Byte))
            dt.Columns.Add("XSCALE", GetType(Byte))
            dt.Columns.Add("AUTOVAL", GetType(Integer))
            dt.Columns.Add("ISNULLABLE", GetType(Integer))
            dt.Columns.Add("ISCOMPUTED", GetType(Integer))
            dt.Columns.Add("TYPE")
            dt.Columns.Add("TYPELENGTH")
            Dim tables As New List(Of String)
            For Each t As DataRow In StandInServer.Rows(db, "Table")
                If whole Then
                    If StandInServer.Text(t, "Type") = "TABLE" Then tables.Add(StandInServer.Text(t, "Name"))
                ElseIf String.Equals(StandInServer.Text(t, "Name"), CStr(command.Parameters(0).Value), StringComparison.OrdinalIgnoreCase) Then
                    tables.Add(StandInServer.Text(t, "Name"))
                End If
            Next
            tables.Sort(StringComparer.OrdinalIgnoreCase)
            For Each table As String In tables
                For Each c As DataRow In StandInServer.Rows(db, "Column")
                    If StandInServer.Text(c, "Table") <> table Then Continue For
                    Dim row As DataRow = dt.NewRow
                    If whole Then row("TABLE_NAME") = table
                    Dim length As Short = CShort(StandInServer.Number(c, "Length"))
                    Dim prec As Byte = CByte(StandInServer.Number(c, "Precision"))
                    Dim scale As Byte = CByte(StandInServer.Number(c, "Scale"))
                    Dim type As String = StandInServer.Text(c, "Type").ToLower
                    row("NAME") = StandInServer.Text(c, "Name")
                    row("LENGTH") = length
                    row("XPREC") = prec
                    row("XSCALE") = scale
                    row("AUTOVAL") = StandInServer.Number(c, "Identity")
                    row("ISNULLABLE") = StandInServer.Number(c, "Nullable")
                    row("ISCOMPUTED") = StandInServer.Number(c, "Computed")
                    row("TYPE") = type
                    ' TYPELENGTH as the query's CASE builds it: the type's branch, with its MAX test
                    ' decided and each column's value in place of its conversion to text. PREC is a
                    ' character type's length in characters, else the precision.
                    Dim branch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(sql, "WHEN '" & type & "' then (.*?) ?(WHEN '|End )")
                    If branch.Success Then
                        Dim values As New Dictionary(Of String, Integer) From {{"LENGTH", length}, {"PREC", If(type.EndsWith("char"), If(type.StartsWith("n"), length \ 2, length), prec)}, {"XPREC", prec}, {"XSCALE", scale}}
                        Dim declared As String = System.Text.RegularExpressions.Regex.Replace(branch.Groups(1).Value, "CASE WHEN SYSCOLUMNS.LENGTH = -1 THEN ('MAX') ELSE (.*?) END", If(length = -1, "$1", "$2"))
                        declared = System.Text.RegularExpressions.Regex.Replace(declared, "RTRIM\(CONVERT\(char\(20\), ?SYSCOLUMNS\.(\w+)\)\)", Function(m) "'" & values(m.Groups(1).Value) & "'")
                        row("TYPELENGTH") = declared.Replace("' + '", "").Trim("'"c)
                    End If
                    dt.Rows.Add(row)
                Next
            Next
            Return dt
        End Function

        Private ReadOnly Property Catalog() As String
            Get
                Return System.IO.Path.GetFileNameWithoutExtension(m_Database)
            End Get
        End Property

        Private Function Database() As DataSet
            If m_Database Is Nothing Then Throw New OleDbException("No database was chosen on this connection.")
            Dim ds As New DataSet
            ds.ReadXml(m_Database)
            Return ds
        End Function

        Private Sub RequireOpen()
            If m_State <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
        End Sub

        Private Shared Function SchemaOf(ByVal db As DataSet, ByVal table As String) As String
            For Each t As DataRow In StandInServer.Rows(db, "Table")
                If StandInServer.Text(t, "Name") = table Then Return StandInServer.Text(t, "Schema")
            Next
            Return "dbo"
        End Function

        Private Shared Sub AddColumns(ByVal dt As DataTable, ByVal names As String())
            For Each name As String In names
                dt.Columns.Add(name)
            Next
        End Sub

        Private Shared Function Setting(ByVal settings As System.Data.Common.DbConnectionStringBuilder, ByVal key As String) As String
            Dim value As Object = Nothing
            If settings.TryGetValue(key, value) Then Return CStr(value)
            Return ""
        End Function
    End Class

    Public Class OleDbParameter
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Private m_Items As New List(Of OleDbParameter)

        ''' <summary>
        ''' The stand-in binds parameters by position, as OLE DB does, so only the value is kept.
        ''' </summary>
        Public Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            ' The .NET Add creates a parameter with the given name and type; here both arguments
            ' are ignored and the parameter holds only a Value.
            Dim parameter As New OleDbParameter
            m_Items.Add(parameter)
            Return parameter
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return m_Items(index)
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Public Property CommandType As CommandType
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection
    End Class

    Public Class OleDbDataAdapter
        Private m_Command As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            m_Command = selectCommand
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            ' A .NET data adapter opens a closed connection for the fill and closes it afterwards;
            ' this stub needs the connection already open. It also always adds a new table, so a
            ' table of that name already in the DataSet makes Add throw rather than being filled.
            Dim dt As DataTable = m_Command.Connection.Execute(m_Command)
            dt.TableName = srcTable
            dataSet.Tables.Add(dt)
            Return dt.Rows.Count
        End Function
    End Class

    ''' <summary>
    ''' Finds the stand-in's instance folders and reads its XML files.
    ''' </summary>
    Friend Module StandInServer

        Function InstanceFolders() As String()
            Dim root As String = Environment.GetEnvironmentVariable("JALNOZO_SQLSERVERS")
            If root = "" OrElse Not System.IO.Directory.Exists(root) Then Return New String() {}
            Return System.IO.Directory.GetDirectories(root)
        End Function

        Function InstanceFolder(ByVal dataSource As String) As String
            For Each folder As String In InstanceFolders()
                If String.Equals(System.IO.Path.GetFileName(folder), dataSource.Replace("\", "$"), StringComparison.OrdinalIgnoreCase) Then Return folder
            Next
            Return Nothing
        End Function

        Function ReadInstance(ByVal folder As String) As DataSet
            Dim ds As New DataSet
            ds.ReadXml(System.IO.Path.Combine(folder, "instance.xml"))
            Return ds
        End Function

        Function Rows(ByVal ds As DataSet, ByVal table As String) As DataRow()
            If Not ds.Tables.Contains(table) Then Return New DataRow() {}
            Return ds.Tables(table).Select()
        End Function

        Function Text(ByVal row As DataRow, ByVal column As String) As String
            If Not row.Table.Columns.Contains(column) OrElse IsDBNull(row(column)) Then Return ""
            Return CStr(row(column))
        End Function

        Function Number(ByVal row As DataRow, ByVal column As String) As Integer
            If Text(row, column) = "" Then Return 0
            Return CInt(Text(row, column))
        End Function

    End Module

End Namespace

Namespace Global.System.Data.Sql

    Public NotInheritable Class SqlDataSourceEnumerator
        Private Shared ReadOnly m_Instance As New SqlDataSourceEnumerator

        Public Shared ReadOnly Property Instance() As SqlDataSourceEnumerator
            Get
                Return m_Instance
            End Get
        End Property

        ''' <summary>
        ''' A row per instance folder; a default instance has a null InstanceName.
        ''' </summary>
        Public Function GetDataSources() As DataTable
            ' The .NET enumerator finds instances across the network; this stub lists only the
            ' instance folders and gives IsClustered and Version as written in each instance.xml.
            Dim dt As New DataTable
            dt.Columns.Add("ServerName")
            dt.Columns.Add("InstanceName")
            dt.Columns.Add("IsClustered")
            dt.Columns.Add("Version")
            For Each folder As String In OleDb.StandInServer.InstanceFolders()
                Dim name As String() = System.IO.Path.GetFileName(folder).Split("$"c)
                Dim server As DataRow = OleDb.StandInServer.Rows(OleDb.StandInServer.ReadInstance(folder), "Server")(0)
                dt.Rows.Add(name(0), If(name.Length > 1, CObj(name(1)), DBNull.Value), OleDb.StandInServer.Text(server, "Clustered"), OleDb.StandInServer.Text(server, "Version"))
            Next
            Return dt
        End Function
    End Class

End Namespace

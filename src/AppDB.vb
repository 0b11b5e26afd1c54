#Region " Imports "

Imports System.Data.OleDb

#End Region

''' <summary>
''' Every catalog-bound method follows the same order: check the catalog, build a new connection,
''' open it, switch database, query, and close in Finally. The connection is closed whether the
''' query succeeds or throws.
''' </summary>
Public Class AppDB

#Region " GLOBAL VARIABLES "

    Private m_objConnection As OleDbConnection
    Private m_strConnectionString As String
    ''' <summary>
    ''' Stays Nothing until SetCatalog is called. Every method that needs a database returns an
    ''' empty table while it is unset.
    ''' </summary>
    Private m_strCatalog As String = Nothing
    Private m_strServer, m_strUser, m_strPwd As String
    Private m_blnUseNT As Boolean

#End Region

    ''' <summary>
    ''' Backed by Byte. All is 3 rather than 2, and GetTables relies on matching members, not on
    ''' numeric order.
    ''' </summary>
    Public Enum Tables As Byte
        Users = 0
        System = 1
        All = 3
    End Enum

#Region " Functions "
    ''' <summary>
    ''' Each call replaces the shared connection and reads the connection string at that moment. A
    ''' change made through a setter therefore takes effect on the next schema call.
    ''' </summary>
    Public Sub InitializeConnection()
        m_objConnection = New OleDbConnection
        m_objConnection.ConnectionString = m_strConnectionString
    End Sub

    Public ReadOnly Property GetConnectionString() As String
        Get
            Return m_strConnectionString
        End Get
    End Property

    ''' <summary>
    ''' The new value reaches a connection only when InitializeConnection next runs.
    ''' </summary>
    Public WriteOnly Property ConnectionString() As String
        Set(ByVal Value As String)
            m_strConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' The assigned Value is ignored; only the arguments shape the string. With integrated
    ''' security, strUser and strPwd are not used. No catalog is set here, so SetCatalog must be
    ''' called before the schema methods return data.
    ''' </summary>
    Public WriteOnly Property SetConnectionString( _
        ByVal strServer As String, _
        ByVal strUser As String, _
        ByVal strPwd As String, _
        ByVal blnIntegratedSecurity As Boolean) As String

        Set(ByVal Value As String)
            If blnIntegratedSecurity Then
                m_strConnectionString = "Provider=SQLOLEDB.1;" & _
                "Integrated Security=SSPI;" & _
                "Persist Security Info=False;" & _
                "Data Source=" & strServer & ";" & _
                "Auto Translate=True;" & _
                "Packet Size=4096;" & _
                "Use Encryption for Data=False;" & _
                "Tag with column collation when possible=False;"
            Else
                m_strConnectionString = "Provider=SQLOLEDB.1;" & _
                            "Persist Security Info=False;" & _
                            "Data Source=" & strServer & ";" & _
                            "Auto Translate=True;" & _
                            "Packet Size=4096;" & _
                            "Use Encryption for Data=False;" & _
                            "Tag with column collation when possible=False;" & _
                            "User ID=" & strUser & ";" & _
                            "Password=" & strPwd & ";"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each of these four rebuilds the connection string through SetConnectionString from the
    ''' values given so far.
    ''' </summary>
    Public WriteOnly Property ServerName() As String
        Set(ByVal Value As String)
            m_strServer = Value
            SetConnectionString(m_strServer, m_strUser, m_strPwd, m_blnUseNT) = Nothing
        End Set
    End Property

    Public WriteOnly Property UserName() As String
        Set(ByVal Value As String)
            m_strUser = Value
            SetConnectionString(m_strServer, m_strUser, m_strPwd, m_blnUseNT) = Nothing
        End Set
    End Property

    Public WriteOnly Property Password() As String
        Set(ByVal Value As String)
            m_strPwd = Value
            SetConnectionString(m_strServer, m_strUser, m_strPwd, m_blnUseNT) = Nothing
        End Set
    End Property

    Public WriteOnly Property UseNT() As Boolean
        Set(ByVal Value As Boolean)
            m_blnUseNT = Value
            SetConnectionString(m_strServer, m_strUser, m_strPwd, m_blnUseNT) = Nothing
        End Set
    End Property

    Public WriteOnly Property DatabaseName() As String
        Set(ByVal Value As String)
            SetCatalog = Value
        End Set
    End Property

    Public WriteOnly Property SetCatalog() As String
        Set(ByVal Value As String)
            m_strCatalog = Value
        End Set
    End Property

    ''' <summary>
    ''' This does not use m_strConnectionString or m_strCatalog; it builds its own SQL-login
    ''' connection from the arguments. An OleDbException is raised to the caller.
    ''' </summary>
    Public Function LoadUserTables_Schema( _
        ByVal strServer As String, _
        ByVal strUser As String, _
        ByVal strPwd As String, _
        ByVal strDatabase As String) As ArrayList


        Dim lstTableNames As New ArrayList
        Dim strConn As String
        Dim objOleDbConn As OleDbConnection

        '------ Create the Oledb connection 
        strConn = "Provider=SQLOLEDB;" & _
                        "Data Source=" & strServer & ";" & _
                        "Initial Catalog=" & strDatabase & ";" & _
                        "User ID=" & strUser & ";" & _
                        "Password=" & strPwd & ";"
        '------ Open a connection to the SOURCE DB
        objOleDbConn = New OleDbConnection(strConn)
        '------ Retrieve the provider's list of tables    
        Try
            objOleDbConn.Open()

            'We can't gain access to the database schema tables using the 
            'dataset as it is processed in memory and not from the DB itself; thus...
            Dim dtSchemaTable As DataTable = objOleDbConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})


            'Next, retrieve the schema for the TABLES collection
            Dim dtTables As DataTable = objOleDbConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {})
            objOleDbConn.Close()

            '------ Load the TableName property of the tables collection
            For Each r As DataRow In dtSchemaTable.Rows
                ' Names are added as the raw row values (Object), not converted to String.
                lstTableNames.Add(r("TABLE_NAME"))
            Next
        Catch ex As OleDbException
            Throw ex
        End Try
        Return lstTableNames

    End Function

    Public Function GetTables(ByVal key As Tables) As DataTable

        ' In Visual Basic, comparing a String with = Nothing is also true for an empty string. So
        ' an unset or empty catalog returns an empty table without contacting the server.
        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()

        Dim dt As New DataTable

        Try
            m_objConnection.Open()
            ' The connection strings built here carry no Initial Catalog, so the database is
            ' chosen after opening. This call must follow Open, because ChangeDatabase needs an
            ' open connection.
            m_objConnection.ChangeDatabase(m_strCatalog)
            ' Only the three enum members are handled. Any other Byte value, such as 2, matches no
            ' case, and an empty table comes back.
            Select Case key
                Case Tables.All
                    ' A single Nothing restriction filters nothing, so every table type the
                    ' provider reports is returned.
                    dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing})
                Case Tables.System
                    ' The fourth restriction is TABLE_TYPE; the first three (catalog, schema,
                    ' table) are left unfiltered.
                    dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "SYSTEM TABLE"})
                Case Tables.Users
                    dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            End Select
        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        Return dt

    End Function

    Public Function GetPrimaryKeys(ByVal tblname As String) As DataTable

        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()

        Dim dt As DataTable

        Try
            m_objConnection.Open()
            m_objConnection.ChangeDatabase(m_strCatalog)
            ' The third restriction is TABLE_NAME. A Nothing tblname leaves it unfiltered and
            ' returns keys for all tables.
            dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing, Nothing, tblname})
        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        Return dt

    End Function

    Public Function GetForeignKeys() As DataTable

        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()

        Dim dt As DataTable

        Try
            m_objConnection.Open()
            m_objConnection.ChangeDatabase(m_strCatalog)
            dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, New Object() {Nothing})
        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        Return dt

    End Function

#Region " GetColumnsOLD "

    'Arguments
    'catalog (optional)
    'The catalog to which the column belongs; otherwise null.
    'schema (optional)
    'The schema to which the column belongs; otherwise null.
    'table (optional)
    'The table to which the column belongs; otherwise null.
    'column (optional)
    'The column name.
    'Remarks
    'In addition to the COLUMNS rowset, the .NET Framework Data Provider for OLE DB will return all the dbschema rowsets supported by the provider, though no output is generated by this class.

    ' ReturnItem:
    ' TABLE_CATALOG	nvarchar	The catalog to which the columns belong.
    ' TABLE_SCHEMA	Nvarchar	The schema to which the columns belong.
    ' TABLE_NAME	Nvarchar	The table to which the columns belong.
    ' COLUMN_NAME	Nvarchar	The column name.
    ' ORDINAL_POSITION	Integer	The ordinal position of the column.
    ' COLUMN_HAS_DEFAULT	Boolean	An indication of whether a default is defined for the column. True for yes; otherwise, false.
    ' COLUMN_DEFAULT	Nvarchar	The default value for the column if one is defined.
    ' IS_NULLABLE	Boolean	An indication of whether the column may contain nulls. True for yes; otherwise, false.
    ' DATA_TYPE	Smallint	The indicator of the column's data type.
    ' CHARACTER_MAXIMUM_LENGTH	Integer	The maximum possible length of a value in bytes (Applies to binary, character, decimal, and numeric values only).
    ' CHARACTER_OCTET_LENGTH	Integer	The maximum possible length of a value in bytes (Applies to binary, char, varbinary, and varchar values only).
    ' NUMERIC_PRECISION	Integer	The precision of the column if the DBCOLUMN_PRECISION property is set (Applies to decimal and numeric values only).
    ' NUMERIC_SCALE	Integer	The scale of the column if the DBCOLUMN_SCALE property is set (Applies to decimal and numeric values only).
    ' COLUMN_GUID	Guid	The property set GUID of the column if the PropertyID field is set; otherwise null. The GUID of a provider-specific property set may have the same value for the Guid field.
    ' COLUMN_PROPID	Integer	The property ID of the column. Also serves as an indicator of the context of the Guid field.
    ' DESCRIPTION	Nvarchar	A description of the column if the DBCOLUMN_DESCRIPTION property is set.
    ' DOMAIN_CATALOG	Nvarchar	The catalog to which the column domain belongs.
    ' DOMAIN_SCHEMA	Nvarchar	The schema to which the column domain belongs.
    ' DOMAIN_NAME	Nvarchar	The name of the column domain if the DBCOLUMN_DOMAINNAME property is set.
    ' CHARACTER_SET_CATALOG	Nvarchar	The catalog to which the character set used in the column with character data types belongs. The .NET Framework Data Provider for OLE DB does not have character sets defined for SQL Server; therefore, this value is set to DBNull.
    ' CHARACTER_SET_SCHEMA	Nvarchar	The schema to which the character set used in the column with character data types belongs. The .NET Framework Data Provider for OLE DB does not have character sets defined for SQL Server; therefore, this value is set to DBNull.
    ' CHARACTER_SET_NAME	Nvarchar	The name of the character set used in the column with character data types if the DBCOLUMN_COLLATINGSEQUENCE property is set. The .NET Framework Data Provider for OLE DB does not have character sets defined for SQL Server; therefore, this value is set to DBNull.
    ' COLLATION_CATALOG	Nvarchar	The catalog to which the collation used in the column with character data types belongs.
    ' COLLATION_SCHEMA	Nvarchar	The schema to which the collation used in the column with character data types belongs.
    ' COLLATION_NAME	Nvarchar	The name of the collation used in the column with character data types if the DBCOLUMN_COLLATINGSEQUENCE property is set.
    ' HAS_FLAGS	Boolean	An indication of whether the column holds flag data. True for yes; otherwise, false.

    Public Function GetColumnsOLD(ByVal tblname As String) As DataTable

        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()

        Dim dt As DataTable

        Try
            m_objConnection.Open()
            m_objConnection.ChangeDatabase(m_strCatalog)

            dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tblname})

        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        Return dt

    End Function

#End Region

    Public Function GetColumns_TblName(ByVal tblname As String) As DataTable

        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()


        Dim sc As String

        ' TYPELENGTH turns each type name into a declaration string, e.g. varchar with LENGTH 50
        ' gives 'varchar(50)', LENGTH -1 gives 'varchar(MAX)', and decimal with XPREC 18 and
        ' XSCALE 2 gives 'decimal(18,2)'. A type not listed has no ELSE branch, so its TYPELENGTH
        ' is NULL. AUTOVAL is 1 only when COLSTAT equals exactly 1.
        sc = "SELECT SYSCOLUMNS.NAME, SYSCOLUMNS.LENGTH, SYSCOLUMNS.XPREC, SYSCOLUMNS.XSCALE, " & _
        "CASE (SYSCOLUMNS.COLSTAT)WHEN 1 THEN 1 ELSE 0 END AS AUTOVAL, SYSCOLUMNS.ISNULLABLE, " & _
        "SYSCOLUMNS.ISCOMPUTED, SYSTYPES.NAME AS TYPE, " & _
        "TYPELENGTH = CASE SYSTYPES.NAME " & _
        "WHEN 'bigint' then 'bigint' " & _
        "WHEN 'binary' then 'binary' " & _
        "WHEN 'bit' then 'bit' " & _
        "WHEN 'char' then 'char(' + CASE WHEN SYSCOLUMNS.LENGTH = -1 THEN 'MAX' ELSE RTRIM(CONVERT(char(20), SYSCOLUMNS.LENGTH)) END + ')' " & _
        "WHEN 'datetime' then 'datetime' " & _
        "WHEN 'smalldatetime' then 'smalldatetime' " & _
        "WHEN 'decimal' then 'decimal(' + RTRIM(CONVERT(char(20),SYSCOLUMNS.XPREC)) + ',' + RTRIM(CONVERT(char(20), SYSCOLUMNS.XSCALE)) + ')'" & _
        "WHEN 'float' then 'float' " & _
        "WHEN 'image' then 'image' " & _
        "WHEN 'int' then 'int' " & _
        "WHEN 'money' then 'money' " & _
        "WHEN 'smallmoney' then 'smallmoney' " & _
        "WHEN 'numeric' then 'numeric(' + RTRIM(CONVERT(char(20),SYSCOLUMNS.XPREC)) + ',' + RTRIM(CONVERT(char(20), SYSCOLUMNS.XSCALE)) + ')' " & _
        "WHEN 'varchar' then 'varchar(' + CASE WHEN SYSCOLUMNS.LENGTH = -1 THEN 'MAX' ELSE RTRIM(CONVERT(char(20), SYSCOLUMNS.LENGTH)) END + ')' " & _
        "WHEN 'smallint' then 'smallint' " & _
        "WHEN 'nvarchar' then 'nvarchar(' + CASE WHEN SYSCOLUMNS.LENGTH = -1 THEN 'MAX' ELSE RTRIM(CONVERT(char(20), SYSCOLUMNS.PREC)) END + ')' " & _
        "WHEN 'sysname' then 'sysname' " & _
        "WHEN 'tinyint' then 'tinyint' " & _
        "WHEN 'text' then 'text' " & _
        "WHEN 'ntext' then 'ntext' " & _
        "WHEN 'real' then 'real' " & _
        "WHEN 'sql_variant' then 'sql_variant' " & _
        "WHEN 'timestamp' then 'timestamp' " & _
        "WHEN 'uniqueidentifier' then 'uniqueidentifier' " & _
        "WHEN 'varbinary' then 'varbinary' " & _
        "WHEN 'nchar' then 'Nchar(' + RTRIM(CONVERT(char(20), SYSCOLUMNS.PREC)) + ')' " & _
        "End " & _
        "FROM SYSCOLUMNS " & _
        "Join Sysobjects On Sysobjects.id = Syscolumns.id " & _
        "Join SYSTYPES  ON SYSCOLUMNS.xusertype = SYSTYPES.xusertype " & _
        "WHERE SYSobjects.name = ? " & _
        "ORDER BY SYSCOLUMNS.COLID"


        Dim cmd As New OleDbCommand
        Dim ds As New DataSet

        With cmd
            .CommandType = CommandType.Text
            .CommandText = sc
            ' OLE DB binds the '?' marker by position, not by name, so this must remain the only
            ' parameter. A Nothing table name is sent as an empty string, so the parameter value
            ' is never null.
            .Parameters.Add("@tblname", OleDbType.VarWChar).Value = If(tblname, String.Empty)
        End With

        Try
            m_objConnection.Open()
            m_objConnection.ChangeDatabase(m_strCatalog)

            cmd.Connection = m_objConnection
            Dim da As New OleDbDataAdapter(cmd)
            da.Fill(ds, "Columns")

        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        ' Fill creates the table even when no rows match, so Tables(0) exists after a successful
        ' fill.
        ds.Tables(0).TableName = "Columns"

        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' The rows cover every user table (XTYPE 'U') in m_strCatalog, ordered by table name and then
    ''' column id.
    ''' </summary>
    Public Function GetColumns_DBName(ByVal DBname As String) As DataTable

        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()


        Dim sc As String

        sc = "SELECT SYSOBJECTS.NAME as TABLE_NAME, SYSCOLUMNS.NAME, SYSCOLUMNS.LENGTH, SYSCOLUMNS.XPREC, SYSCOLUMNS.XSCALE, " & _
        "CASE (SYSCOLUMNS.COLSTAT)WHEN 1 THEN 1 ELSE 0 END AS AUTOVAL, SYSCOLUMNS.ISNULLABLE, " & _
        "SYSCOLUMNS.ISCOMPUTED, SYSTYPES.NAME AS TYPE, " & _
        "TYPELENGTH = CASE SYSTYPES.NAME " & _
        "WHEN 'bigint' then 'bigint' " & _
        "WHEN 'binary' then 'binary' " & _
        "WHEN 'bit' then 'bit' " & _
        "WHEN 'char' then 'char(' + CASE WHEN SYSCOLUMNS.LENGTH = -1 THEN 'MAX' ELSE RTRIM(CONVERT(char(20), SYSCOLUMNS.LENGTH)) END + ')' " & _
        "WHEN 'datetime' then 'datetime' " & _
        "WHEN 'smalldatetime' then 'smalldatetime' " & _
        "WHEN 'decimal' then 'decimal(' + RTRIM(CONVERT(char(20),SYSCOLUMNS.XPREC)) + ',' + RTRIM(CONVERT(char(20), SYSCOLUMNS.XSCALE)) + ')'" & _
        "WHEN 'float' then 'float' " & _
        "WHEN 'image' then 'image' " & _
        "WHEN 'int' then 'int' " & _
        "WHEN 'money' then 'money' " & _
        "WHEN 'smallmoney' then 'smallmoney' " & _
        "WHEN 'numeric' then 'numeric(' + RTRIM(CONVERT(char(20),SYSCOLUMNS.XPREC)) + ',' + RTRIM(CONVERT(char(20), SYSCOLUMNS.XSCALE)) + ')' " & _
        "WHEN 'varchar' then 'varchar(' + CASE WHEN SYSCOLUMNS.LENGTH = -1 THEN 'MAX' ELSE RTRIM(CONVERT(char(20), SYSCOLUMNS.LENGTH)) END + ')' " & _
        "WHEN 'smallint' then 'smallint' " & _
        "WHEN 'nvarchar' then 'nvarchar(' + CASE WHEN SYSCOLUMNS.LENGTH = -1 THEN 'MAX' ELSE RTRIM(CONVERT(char(20), SYSCOLUMNS.PREC)) END + ')' " & _
        "WHEN 'sysname' then 'sysname' " & _
        "WHEN 'tinyint' then 'tinyint' " & _
        "WHEN 'text' then 'text' " & _
        "WHEN 'ntext' then 'ntext' " & _
        "WHEN 'real' then 'real' " & _
        "WHEN 'sql_variant' then 'sql_variant' " & _
        "WHEN 'timestamp' then 'timestamp' " & _
        "WHEN 'uniqueidentifier' then 'uniqueidentifier' " & _
        "WHEN 'varbinary' then 'varbinary' " & _
        "WHEN 'nchar' then 'Nchar(' + RTRIM(CONVERT(char(20), SYSCOLUMNS.PREC)) + ')' " & _
        "End " & _
        "FROM SYSCOLUMNS " & _
        "Join Sysobjects On Sysobjects.id = Syscolumns.id " & _
        "Join SYSTYPES  ON SYSCOLUMNS.xusertype = SYSTYPES.xusertype " & _
        "WHERE SYSobjects.XTYPE = 'U'" & _
        "ORDER BY SYSobjects.name, SYSCOLUMNS.COLID"


        Dim cmd As New OleDbCommand
        Dim ds As New DataSet

        With cmd
            .CommandType = CommandType.Text
            .CommandText = sc
        End With

        Try
            m_objConnection.Open()
            m_objConnection.ChangeDatabase(m_strCatalog)

            cmd.Connection = m_objConnection
            Dim da As New OleDbDataAdapter(cmd)
            da.Fill(ds, "Columns")

        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        ds.Tables(0).TableName = "Columns"

        Return ds.Tables(0)

    End Function

    Public Function GetProviderTypes() As DataTable

        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()

        Dim dt As DataTable

        Try
            m_objConnection.Open()
            m_objConnection.ChangeDatabase(m_strCatalog)
            dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Provider_Types, New Object() {Nothing})
        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        Return dt

    End Function

    Public Function GetUsers() As DataTable

        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()


        Dim sc As String

        ' Only users with hasdbaccess = 1 are listed, sorted by name.
        sc = "SELECT SYSUSERS.NAME " & _
        "FROM SYSUSERS " & _
        "WHERE SYSUSERS.hasdbaccess =1" & _
        "ORDER BY SYSUSERS.NAME"


        Dim cmd As New OleDbCommand
        Dim ds As New DataSet

        With cmd
            .CommandType = CommandType.Text
            .CommandText = sc
        End With

        Try
            m_objConnection.Open()
            m_objConnection.ChangeDatabase(m_strCatalog)

            cmd.Connection = m_objConnection
            Dim da As New OleDbDataAdapter(cmd)
            da.Fill(ds, "Columns")

        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        ' The data was filled under the name "Columns" and is renamed here for callers.
        ds.Tables(0).TableName = "Users"

        Return ds.Tables(0)

    End Function

    Public Function GetSP() As DataTable

        If m_strCatalog = Nothing Then Return New DataTable

        InitializeConnection()

        Dim dt As DataTable

        Try
            m_objConnection.Open()
            m_objConnection.ChangeDatabase(m_strCatalog)
            dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Procedures, New Object() {Nothing})
        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        Return dt

    End Function


    ''' <summary>
    ''' Unlike the other schema methods, this needs no catalog and does not call ChangeDatabase. It
    ''' can therefore run before SetCatalog to list the databases to choose from.
    ''' </summary>
    Public Function GetCatalogs() As DataTable

        InitializeConnection()

        Dim dt As DataTable

        Try
            m_objConnection.Open()
            dt = m_objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Catalogs, New Object() {Nothing})
        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Uses its own local connection and leaves the shared one untouched. A failed open raises an
    ''' OleDbException instead of returning False.
    ''' </summary>
    Public Function GetDBConnection() As Boolean

        Dim bOpen As Boolean = False

        Dim objConn As OleDbConnection = New OleDbConnection(m_strConnectionString)

        Try
            objConn.Open()
            If objConn.State = ConnectionState.Open Then
                bOpen = True
            Else
                bOpen = False
            End If
        Catch ex As OleDbException
            Throw ex
        Finally
            objConn.Close()
        End Try

        Return bOpen

    End Function

    ''' <summary>
    ''' No catalog is required. ServerVersion is read while the connection is open, before Finally
    ''' closes it.
    ''' </summary>
    Public Function GetVersion() As String

        InitializeConnection()

        Try
            m_objConnection.Open()
            Return m_objConnection.ServerVersion
        Catch ex As OleDbException
            Throw ex
        Finally
            m_objConnection.Close()
        End Try

    End Function


#End Region

End Class

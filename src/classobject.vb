' Generates Visual Basic source text for a data-access class whose functions call a table's stored
' procedures. The constructor captures the schema, the table name and three DataTables describing
' primary keys, foreign keys and columns. ScriptClass turns one ClassType into a #Region block. It
' hands off to ScriptFunction or ScriptDeleteFunction, which build signatures and call AddParm for
' each parameter and ScriptFunctionFooter for the procedure call. The generated functions use
' objSQLServer, objCommand, Parm and objParms, which only ScriptClassHeader declares, so the
' header text must come before the regions and ScriptClassFooter must come last.
Option Strict On
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Text


Public Class ClassObject

    Private SchemaName As String
    Private tblname As String
    ''' <summary>
    ''' Rows are read by COLUMN_NAME, one per primary key column, and their order sets the order of
    ''' key parameters and of name suffixes.
    ''' </summary>
    Private dtPKeys As DataTable
    ''' <summary>
    ''' Rows are matched on FK_TABLE_NAME and read for FK_COLUMN_NAME, so rows for other tables may
    ''' be present and are filtered out.
    ''' </summary>
    Private dtFKeys As DataTable
    ''' <summary>
    ''' Each row describes one column through NAME, TYPE, ISCOMPUTED, AUTOVAL and LENGTH, and every
    ''' generated signature and parameter block is driven from these rows.
    ''' </summary>
    Private dtColumns As DataTable
    Private SPCount As Integer
    Private User As String
    ''' <summary>
    ''' When True, Update functions also take timestamp columns as parameters; otherwise those
    ''' columns are filtered out like they are for Insert.
    ''' </summary>
    Private UpdateOnTimeStamp As Boolean
    ''' <summary>
    ''' Inserted between the schema and the function name to form the procedure name the generated
    ''' code calls.
    ''' </summary>
    Private SPPrefix As String

    ''' <summary>
    ''' The DataTables are reference types, so the fields share the caller's tables and any later
    ''' change to them shows up in scripts generated afterwards.
    ''' </summary>
    Sub New(ByVal SchemaName As String, ByRef tblname As String, ByRef dtPKeys As DataTable, ByRef dtFKeys As DataTable, ByRef dtColumns As DataTable, ByRef SPCount As Integer, ByRef User As String, ByVal UpdateOnTimeStamp As Boolean, ByVal SPPrefix As String)

        Me.SchemaName = SchemaName
        Me.tblname = tblname
        Me.dtPKeys = dtPKeys
        Me.dtFKeys = dtFKeys
        Me.dtColumns = dtColumns
        Me.SPCount = SPCount
        Me.User = User
        Me.UpdateOnTimeStamp = UpdateOnTimeStamp
        Me.SPPrefix = SPPrefix

    End Sub

#Region "Class Functions for use into VB Classes"

    Public Enum ClassType As Byte
        Insert = 0
        Update = 1
        SelectGet = 2
        Delete = 3
    End Enum

    ''' <summary>
    ''' Example: for table Orders with primary keys OrderID and "Line No", Update produces
    ''' UpdateOrders_OrderID_LineNo, and SelectGet produces GetOrders, GetOrders_OrderID and
    ''' GetOrders_LineNo plus one getter per non-key foreign key column.
    ''' </summary>
    Public Function ScriptClass(ByVal ClassType As ClassType) As StringBuilder

        Dim ClassText As New StringBuilder
        Dim PKeys As DataRow
        Dim strPKeys As String
        Dim FKeys As DataView
        Dim FKeyFind As DataView
        Dim i As Integer
        Dim Key As DataRow


        Select Case ClassType
            Case ClassObject.ClassType.Insert
                ClassText.Append("#Region ""Insert""" & ControlChars.NewLine & ControlChars.NewLine)

                ClassText.Append(ScriptFunction("Insert" & tblname, ClassObject.ClassType.Insert, ""))

                ClassText.Append("#End Region" & ControlChars.NewLine & ControlChars.NewLine)

            Case ClassObject.ClassType.Update
                ' get the list of primary keys
                strPKeys = Nothing
                ' strPKeys starts as Nothing, and &= treats it as an empty string, so the first
                ' key yields "_OrderID". With no keys it stays Nothing and the name is just
                ' "Update" plus the table name.
                For Each PKeys In dtPKeys.Rows
                    strPKeys &= "_" & CStr(PKeys("COLUMN_NAME")).Replace(" ", "")

                Next

                ClassText.Append("#Region ""Update""" & ControlChars.NewLine & ControlChars.NewLine)

                ClassText.Append(ScriptFunction("Update" & tblname & strPKeys, ClassObject.ClassType.Update, ""))

                ClassText.Append("#End Region" & ControlChars.NewLine & ControlChars.NewLine)

            Case ClassObject.ClassType.SelectGet
                ClassText.Append("#Region ""Select""" & ControlChars.NewLine & ControlChars.NewLine)

                ' default select (get all rows)
                ClassText.Append(ScriptFunction("Get" & tblname, ClassObject.ClassType.SelectGet, "NOCOLS"))
                ' single key select
                For Each Key In dtPKeys.Rows
                    ' The function name drops spaces, but the raw column name is passed as Col
                    ' because ScriptFunction matches it exactly against NAME in dtColumns.
                    ClassText.Append(ScriptFunction("Get" & tblname & "_" & CStr(Key("COLUMN_NAME")).Replace(" ", ""), ClassObject.ClassType.SelectGet, CStr(Key("COLUMN_NAME"))))
                Next

                'foreign key selects
                FKeys = New DataView(dtFKeys)
                ' Keeps only foreign keys whose referencing side is this table.
                FKeys.RowFilter = "FK_TABLE_NAME = '" & tblname & "'"

                If FKeys.Count > 0 Then
                    For i = 0 To FKeys.Count - 1
                        ' look for the associated primary key
                        FKeyFind = New DataView(dtPKeys)
                        FKeyFind.RowFilter = "COLUMN_NAME = '" & CStr(FKeys(i)("FK_COLUMN_NAME")) & "'"

                        ' A foreign key column that is also a primary key already got a getter in
                        ' the key loop above, and scripting it again would emit a second function
                        ' with the same name and signature.
                        If FKeyFind.Count = 0 Then
                            ' didn't find a PK associated, must be a FK and not a PK in this table
                            ClassText.Append(ScriptFunction("Get" & tblname & "_" & CStr(FKeys(i)("FK_COLUMN_NAME")).Replace(" ", ""), ClassObject.ClassType.SelectGet, CStr(FKeys(i)("FK_COLUMN_NAME"))))
                        End If
                    Next
                End If

                ClassText.Append("#End Region" & ControlChars.NewLine & ControlChars.NewLine)

            Case ClassObject.ClassType.Delete
                ClassText.Append("#Region ""Delete""" & ControlChars.NewLine & ControlChars.NewLine)

                ClassText.Append(ScriptDeleteFunction("Delete" & tblname))

                ClassText.Append("#End Region" & ControlChars.NewLine & ControlChars.NewLine)

        End Select

        Return ClassText

    End Function

    ''' <summary>
    ''' Col selects the parameter set. "NOCOLS" gives no parameters, a column name gives that one
    ''' column, and an empty string gives every column passing the type filter. The same view drives
    ''' both the signature and the parameter code, so the two always list the same columns in the
    ''' same order.
    ''' </summary>
    Private Function ScriptFunction(ByVal Name As String, ByVal type As ClassType, ByVal Col As String) As StringBuilder

        Dim dr As DataView
        Dim bStart As Boolean
        Dim bNeedReturn As Boolean
        Dim strReturnParm As String

        Dim FieldName As String
        Dim i As Integer
        Dim ClassDesc As New StringBuilder

        ' Set Method Type
        Select Case type
            Case ClassObject.ClassType.Insert
                ' The DataObjectMethod attribute lets data-source designers recognise the
                ' generated function as an insert, update, select or delete method.
                ClassDesc.Append("<System.ComponentModel.DataObjectMethod(ComponentModel.DataObjectMethodType.Insert)> _" & vbCrLf)
            Case ClassObject.ClassType.Update
                ClassDesc.Append("<System.ComponentModel.DataObjectMethod(ComponentModel.DataObjectMethodType.Update)> _" & vbCrLf)
            Case ClassObject.ClassType.SelectGet
                ClassDesc.Append("<System.ComponentModel.DataObjectMethod(ComponentModel.DataObjectMethodType.Select)> _" & vbCrLf)
            Case ClassObject.ClassType.Delete
                ClassDesc.Append("<System.ComponentModel.DataObjectMethod(ComponentModel.DataObjectMethodType.Delete)> _" & vbCrLf)
        End Select

        ClassDesc.Append(vbTab & "Public Overloads Function " & Name & "(")

        ' default to first loop
        bStart = True

        ' primary key select
        dr = New DataView(dtColumns)

        ' Select and Delete get no filter here, so the column set is decided only by Col below.
        Select Case type
            Case ClassObject.ClassType.Insert
                ' rowfilter for function parms
                dr.RowFilter = ("TYPE<>'timestamp' AND ISCOMPUTED=0")
            Case ClassObject.ClassType.Update
                If UpdateOnTimeStamp = True Then
                    dr.RowFilter = ("ISCOMPUTED=0")

                Else
                    dr.RowFilter = ("TYPE<>'timestamp' AND ISCOMPUTED=0")
                End If
        End Select

        If Col = "NOCOLS" Then
            ' A view over a new empty table has Count 0, so neither loop adds anything and the
            ' footer is told to call the procedure without objCommand.
            dr = New DataView(New DataTable)
        ElseIf Len(Col) > 0 Then
            ' Setting RowFilter replaces any filter set above, so a named column is chosen only by
            ' name, excluding timestamps.
            dr.RowFilter = ("TYPE<>'timestamp' AND NAME='" & Col & "'")
        End If

        'add function parms and function parms code
        For i = 0 To dr.Count - 1
            FieldName = CleanName(CStr(dr(i)("NAME")))
            If type = ClassObject.ClassType.Insert Then
                ' AUTOVAL columns are left out of the Insert signature because the value is
                ' returned through an output parameter rather than passed in.
                If CBool(dr(i)("AUTOVAL")) = False Then
                    If bStart = True Then
                        ClassDesc.Append("ByVal " & FieldName & " As " & ChangeType(CStr(dr(i)("TYPE"))))
                        bStart = False
                    Else
                        ClassDesc.Append(", _" & vbCrLf)
                        ClassDesc.Append(ControlChars.Tab, 3)
                        ClassDesc.Append("ByVal " & FieldName & " As " & ChangeType(CStr(dr(i)("TYPE"))))
                    End If
                End If
            Else
                If bStart = True Then
                    ClassDesc.Append("ByVal " & FieldName & " As " & ChangeType(CStr(dr(i)("TYPE"))))
                    bStart = False
                Else
                    ClassDesc.Append(", _" & vbCrLf)
                    ClassDesc.Append(ControlChars.Tab, 3)
                    ClassDesc.Append("ByVal " & FieldName & " As " & ChangeType(CStr(dr(i)("TYPE"))))
                End If
            End If
        Next

        ' add return type
        Select Case type
            Case ClassObject.ClassType.Insert, ClassObject.ClassType.Update, ClassObject.ClassType.Delete
                ' set return type (an error code or keyvalue is returned by all functions)
                ClassDesc.Append(") AS Integer" & vbCrLf & vbCrLf)
            Case ClassObject.ClassType.SelectGet
                ClassDesc.Append(") AS DataTable" & vbCrLf & vbCrLf)
        End Select

        'Add sp parms code
        strReturnParm = ""
        bNeedReturn = False
        For i = 0 To dr.Count - 1
            If i = 0 Then
                ' clear the parms at the first loop
                ClassDesc.Append(vbTab & vbTab & "objParms.Clear()" & vbCrLf & vbCrLf)
            End If
            ' On Insert, an AUTOVAL column becomes an output parameter whose name is remembered
            ' for the footer's return. If several columns qualify, the last one wins.
            If CBool(dr(i)("AUTOVAL")) And type = ClassObject.ClassType.Insert Then
                ClassDesc.Append(AddParm(CStr(dr(i)("NAME")).Replace(" ", ""), i, CStr(dr(i)("TYPE")), CInt(dr(i)("LENGTH")), ParameterDirection.Output))

                ' Only spaces are removed, matching the "@" name AddParm gives the parameter, so
                ' the footer's lookup in objParms finds it.
                strReturnParm = CStr(dr(i)("NAME")).Replace(" ", "")

                bNeedReturn = True
            Else
                ClassDesc.Append(AddParm(CStr(dr(i)("NAME")).Replace(" ", ""), i, CStr(dr(i)("TYPE")), CInt(dr(i)("LENGTH")), ParameterDirection.Input))
            End If
        Next

        'add function footer code
        If dr.Count > 0 Then

            ' The Parms flag decides whether the generated call passes objCommand, which carries
            ' the parameters just scripted.
            ClassDesc.Append(ScriptFunctionFooter(Me.SchemaName, Name, bNeedReturn, strReturnParm, type, True))

        Else
            ClassDesc.Append(ScriptFunctionFooter(Me.SchemaName, Name, bNeedReturn, strReturnParm, type, False))
        End If

        Return ClassDesc

    End Function

    ''' <summary>
    ''' Builds a Delete function keyed on every primary key column. Its name gets the same
    ''' underscore-joined key suffix as Update, for example DeleteOrders_OrderID.
    ''' </summary>
    Private Function ScriptDeleteFunction(ByVal name As String) As StringBuilder

        Dim i As Integer
        Dim strCol As String
        Dim key As DataRow
        Dim dr As DataView
        Dim bStart As Boolean
        Dim strPKeys As String
        Dim ClassDesc As New StringBuilder

        ' get the list of primary keys
        strPKeys = Nothing
        For Each Key In dtPKeys.Rows
            strPKeys &= "_" & CStr(Key("COLUMN_NAME")).Replace(" ", "")

        Next

        ' default to first loop
        bStart = True


        ' With no primary key rows strPKeys is still Nothing, so only an explanatory comment is
        ' emitted instead of a function.
        If strPKeys <> Nothing Then
            ClassDesc.Append("<System.ComponentModel.DataObjectMethod(ComponentModel.DataObjectMethodType.Delete)> _" & vbCrLf)
            ClassDesc.Append(vbTab & "Public Overloads Function " & name & strPKeys & "(")

            For i = 0 To dtPKeys.Rows.Count - 1
                ' find the field type
                dr = New DataView(dtColumns)
                ' Looks up the key's type by exact name in dtColumns. A key with no matching
                ' column row is skipped here and in the parameter loop alike, so signature and
                ' parameters stay aligned.
                dr.RowFilter = ("NAME = '" & CStr(dtPKeys.Rows(i)("COLUMN_NAME")) & "'")
                If dr.Count > 0 Then
                    strCol = CleanName(CStr(dr(0)("NAME")))
                    If bStart = True Then
                        ClassDesc.Append("ByVal " & strCol & " As " & ChangeType(CStr(dr(0)("TYPE"))))
                        bStart = False
                    Else
                        ClassDesc.Append(", _" & vbCrLf)
                        ClassDesc.Append(ControlChars.Tab, 3)
                        ClassDesc.Append("ByVal " & strCol & " As " & ChangeType(CStr(dr(0)("TYPE"))))
                    End If
                End If
            Next
            ClassDesc.Append(") AS Integer" & vbCrLf & vbCrLf)

            'Add sp parms code
            ' default bstart
            bStart = True
            For i = 0 To dtPKeys.Rows.Count - 1
                If i = 0 Then
                    ' clear the parms at the first loop
                    ClassDesc.Append(vbTab & vbTab & "objParms.Clear()" & vbCrLf & vbCrLf)
                End If
                dr = New DataView(dtColumns)
                dr.RowFilter = ("NAME = '" & CStr(dtPKeys.Rows(i)("COLUMN_NAME")) & "'")
                If dr.Count > 0 Then
                    If bStart = True Then

                        ClassDesc.Append(AddParm(CStr(dr(0)("NAME")).Replace(" ", ""), i, CStr(dr(0)("TYPE")), CInt(dr(0)("LENGTH")), ParameterDirection.Input))
                        bStart = False

                    Else
                        ClassDesc.Append(AddParm(CStr(dr(0)("NAME")).Replace(" ", ""), i, CStr(dr(0)("TYPE")), CInt(dr(0)("LENGTH")), ParameterDirection.Input))

                    End If
                End If
            Next

            ' NeedReturn is False, so the generated function returns the non-query result directly
            ' and the "0" return parameter name is never written out.
            ClassDesc.Append(ScriptFunctionFooter(Me.SchemaName, name & strPKeys, False, "0", ClassObject.ClassType.Delete, True))

        Else
            ClassDesc.Append("' No Primary key on table, unable to create Delete SP or Delete Functions" & vbCrLf & vbCrLf)

        End If

        Return ClassDesc

    End Function


#Region "Create Insert Function"

    ''' <summary>
    ''' Example: schema "dbo", prefix "usp_" and name "GetOrders" give the procedure name
    ''' dbo.usp_GetOrders, which is embedded as a string literal in the generated call.
    ''' </summary>
    Private Function ScriptFunctionFooter(ByVal Schemaname As String, ByVal name As String, ByVal NeedReturn As Boolean, ByVal ReturnParm As String, ByVal Type As ClassType, ByVal Parms As Boolean) As StringBuilder

        Dim strspname As String

        Dim ClassDesc As New StringBuilder

        ' Set sp name and truncate if required
        strspname = Schemaname & "." & Me.SPPrefix & name
        ' The 128-character limit covers the whole dotted string, schema included. The full name
        ' is kept in a generated comment before Left cuts it.
        If Len(strspname) > 128 Then
            ClassDesc.Append(vbTab & "'Procedure name longer than 128 characters, name truncated" & vbCrLf)
            ClassDesc.Append(vbTab & "'" & strspname & vbCrLf)
            strspname = Left(strspname, 128)
        End If

        ClassDesc.Append(vbTab & vbTab & "Try" & vbCrLf)

        Select Case Type
            Case ClassObject.ClassType.Insert, ClassObject.ClassType.Update, ClassObject.ClassType.Delete
                ' With an output parameter, the procedure result is discarded and the function
                ' instead returns the output value read after the call.
                If NeedReturn = True Then

                    ClassDesc.Append(vbTab & vbTab & vbTab & "objSQLServer.ExecuteNonQuery_StoredProcedure(")
                Else

                    ClassDesc.Append(vbTab & vbTab & vbTab & " Return objSQLServer.ExecuteNonQuery_StoredProcedure(")
                End If
            Case ClassObject.ClassType.SelectGet
                ClassDesc.Append(vbTab & vbTab & vbTab & "Return objSQLServer.ExecuteDataTable_StoredProcedure(")
        End Select
        If Parms = True Then
            ClassDesc.Append("""" & strspname & """,objCommand)" & vbCrLf)
        Else
            ClassDesc.Append("""" & strspname & """)" & vbCrLf)

        End If

        If NeedReturn = True Then
            ' The output parameter is read from objParms after execution, by the same "@" name
            ' AddParm assigned.
            ClassDesc.Append(vbTab & vbTab & vbTab & "Return Ctype(objParms(""@" & ReturnParm & """).Value, VariantType)" & vbCrLf)

        End If
        ClassDesc.Append(vbTab & vbTab & "Catch ex As System.Exception" & vbCrLf)
        ClassDesc.Append(vbTab & vbTab & vbTab & "Throw ex" & vbCrLf)
        ClassDesc.Append(vbTab & vbTab & "End Try" & vbCrLf & vbCrLf)

        ClassDesc.Append(vbTab & "End Function" & vbCrLf & vbCrLf)

        Return ClassDesc

    End Function

    ''' <summary>
    ''' Maps a SQL type name, in any case, to the Visual Basic type used in generated signatures.
    ''' Unlisted types map to an empty string. TEXT and NTEXT map to StringBuilder, which AddParm
    ''' pairs with a ToString call.
    ''' </summary>
    Public Function ChangeType(ByVal Type As String) As String

        Select Case Type.ToUpper
            Case "VARCHAR", "NVARCHAR", "CHAR", "NCHAR"
                Return "String"
            Case "INT", "SMALLINT", "TINYINT"
                Return "Integer"
            Case "BIGINT"
                Return "Int64"
            Case "NUMERIC", "REAL"
                Return "Decimal"
            Case "DECIMAL", "SMALLMONEY", "MONEY", "FLOAT"
                Return "Decimal"
            Case "DATETIME", "SMALLDATETIME"
                Return "Datetime"
            Case "TIMESTAMP"
                Return "byte()"
            Case "BIT"
                Return "Boolean"
            Case "TEXT", "NTEXT"
                Return "System.Text.StringBuilder"
            Case "BINARY", "VARBINARY"
                Return "Byte()"
            Case "UNIQUEIDENTIFIER"
                Return "System.Guid"
            Case "IMAGE"
                Return "Byte()"
            Case "SQL_VARIANT"
                Return "VariantType"
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Most SQL type names are passed through unchanged as the SqlDbType member name; Visual Basic
    ''' resolves identifiers regardless of case, so "varchar" still names SqlDbType.VarChar. NUMERIC
    ''' and SQL_VARIANT are renamed to the members Decimal and Variant.
    ''' </summary>
    Private Function ChangeTypeToSQLDbType(ByVal Type As String) As String

        Select Case Type.ToUpper
            Case "NUMERIC"
                Return "Decimal"
            Case "SQL_VARIANT"
                Return "Variant"
            Case Else
                Return (Type)
        End Select

    End Function

    ''' <summary>
    ''' Example: "Unit Price$" becomes "[UnitPrice]", and a name made only of removed characters
    ''' becomes "[Field]". The brackets let names that clash with keywords, such as Date, serve as
    ''' identifiers.
    ''' </summary>
    Private Function CleanName(ByVal Name As String) As String

        ' different sqlserver versions support different characters in the name
        ' so return each column name as bracketed name with all "invalid NET field name
        ' characters removed first

        Name = Name.Replace("%", "")
        Name = Name.Replace("&", "")
        Name = Name.Replace("@", "")
        Name = Name.Replace("!", "")
        Name = Name.Replace("#", "")
        Name = Name.Replace("$", "")
        Name = Name.Replace(" ", "")

        If Len(Name) = 0 Then
            Name = "Field"

        End If

        Return "[" & Name & "]"

    End Function

    ''' <summary>
    ''' Returns generated statements that build one SqlParameter, named "@" plus parm, and add it to
    ''' objParms.
    ''' </summary>
    Public Function AddParm(ByVal parm As String, ByVal idx As Integer, ByVal type As String, ByVal Size As Integer, ByVal Direction As ParameterDirection) As StringBuilder

        Dim Direct As String
        Dim ClassDesc As New StringBuilder

        ClassDesc.Append(vbTab & vbTab & "Parm = New SqlParameter" & vbCrLf)
        ClassDesc.Append(vbTab & vbTab & "Parm.ParameterName = ""@" & parm & """" & vbCrLf)
        ClassDesc.Append(vbTab & vbTab & "Parm.SqlDbType = SqlDbType." & ChangeTypeToSQLDbType(type) & vbCrLf)

        Select Case type.ToUpper
            ' Only these length-bearing types get a Size, taken from the column's LENGTH.
            Case "BINARY", "VARBINARY", "CHAR", "NCHAR", "VARCHAR", "NVARCHAR"
                ' adds a size to the sqlparameter if field is of type bianry char or varchar
                ClassDesc.Append(vbTab & vbTab & "Parm.Size = " & Size.ToString & vbCrLf)
            Case Else
                'do nothing
        End Select
        ' Turns the enum value into its member name, for example "Output", which is written into
        ' the generated code and tested below.
        Direct = [Enum].GetName(GetType(System.Data.ParameterDirection), Direction)

        ClassDesc.Append(vbTab & vbTab & "Parm.Direction = ParameterDirection." & Direct & vbCrLf)
        ' Cleaning here gives the same identifier the signature declared, because both start from
        ' the column name with spaces removed.
        parm = CleanName(parm)
        ' Output parameters get no value assignment, since the procedure fills them in.
        Select Case Direct.ToUpper
            Case "INPUT", "INPUTOUTPUT"
                ' only add value of paremeter is an input parameter
                Select Case type.ToUpper
                    Case "TEXT", "NTEXT"
                        ' TEXT and NTEXT arguments are declared as StringBuilder, so the value is
                        ' converted to a string.
                        ClassDesc.Append(vbTab & vbTab & "parm.Value = " & parm & ".ToString" & vbCrLf)
                    Case Else
                        ClassDesc.Append(vbTab & vbTab & "parm.Value = " & parm & vbCrLf)
                End Select
            Case Else
                ClassDesc.Append(vbCrLf)
        End Select

        ClassDesc.Append(vbTab & vbTab & "objParms.Add(Parm)" & vbCrLf & vbCrLf)

        Return ClassDesc

    End Function

#End Region

    ''' <summary>
    ''' The generated class is named after the table in brackets. Because objParms is the command's
    ''' own Parameters collection, every parameter the generated functions add ends up on
    ''' objCommand.
    ''' </summary>
    Public Function ScriptClassHeader() As StringBuilder

        Dim ClassDesc As New StringBuilder
        Dim [global] As New Globals


        ' Stamps the output with a generator credit, a value from Globals and the current local
        ' time, so every run yields different header text.
        ClassDesc.Append("'Scripted using JalnoZo " & [global].HomePage & " " & Date.Now.ToString & vbCrLf)
        ClassDesc.Append("Imports System.Data.SqlClient" & vbCrLf & vbCrLf)
        ClassDesc.Append("<System.ComponentModel.DataObject()> _" & vbCrLf)
        ClassDesc.Append("Public Class [" & Me.tblname & "]" & vbCrLf & vbCrLf)
        ClassDesc.Append(vbTab & "Private objSQLServer As New SQLserver" & vbCrLf)
        ClassDesc.Append(vbTab & "Private objCommand As New SqlCommand" & vbCrLf)
        ClassDesc.Append(vbTab & "Private Parm As SqlParameter" & vbCrLf)
        ClassDesc.Append(vbTab & "Private objParms As SqlParameterCollection = CType(objCommand.Parameters, SqlParameterCollection)" & vbCrLf & vbCrLf)
        ' The generated SetConnection must be called before any generated function runs, since
        ' objCommand has no connection or transaction otherwise.
        ClassDesc.Append(vbTab & "Public Sub SetConnection(ByVal Connection As System.Data.SqlClient.SqlConnection, ByVal Transaction As System.Data.SqlClient.SqlTransaction)" & vbCrLf)
        ClassDesc.Append(vbTab & "objCommand.Connection = Connection" & vbCrLf)
        ClassDesc.Append(vbTab & "objCommand.Transaction = Transaction" & vbCrLf)
        ClassDesc.Append(vbTab & "End Sub" & vbCrLf & vbCrLf)

        Return ClassDesc

    End Function

    ''' <summary>
    ''' Closes the class opened by ScriptClassHeader.
    ''' </summary>
    Public Function ScriptClassFooter() As StringBuilder

        Dim ClassDesc As New StringBuilder
        ClassDesc.Append("End Class" & vbCrLf & vbCrLf)

        Return ClassDesc

    End Function

#End Region

End Class

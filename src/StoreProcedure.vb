' Builds T-SQL script text for the insert, select, update and delete stored procedures of one
' table, using metadata tables passed to the constructor: column rows with NAME, TYPE, TYPELENGTH,
' AUTOVAL, ISCOMPUTED and ISNULLABLE, primary key rows with COLUMN_NAME, and foreign key rows.
' Each Script method returns its own StringBuilder and adds one to the caller's SPCount, passed by
' reference, for every procedure it writes. Every procedure is built from a CreateSP header,
' parameters aligned with AddTabs, an AS body and a closing GO, followed by a GrantExecute block.
' SelectColumns supplies the column list for every select procedure. Option Strict Off lets the
' object values from AUTOVAL and ISNULLABLE be tested directly as Booleans.
Option Strict Off
Option Explicit On

''' <summary>
''' The constructor must run before any Script method, because those methods read the fields it
''' sets.
''' </summary>
Public Class StoreProcedure
    Private SchemaName As String
    Private tblname As String
    Private dtPKeys As DataTable
    Private dtFKeys As DataTable
    Private dtColumns As DataTable
    Private User As String
    ''' <summary>
    ''' When True, the update procedure's WHERE clause also compares each timestamp column with its
    ''' parameter, so a row that changed after the caller read it is not updated.
    ''' </summary>
    Private UpdateOnTimeStamp As Boolean
    ''' <summary>
    ''' When True, SelectColumns also adds one column from each table this table references, chosen
    ''' by JoinReturnField.
    ''' </summary>
    Private Joins As Boolean = False
    Private JoinReturnField As String = "Description"
    Private DB As New AppDB
    ''' <summary>
    ''' Put in front of every procedure name by CreateSP and GrantExecute, and applied after the
    ''' 128-character cut, so the prefix is never counted toward that limit.
    ''' </summary>
    Private SPPrefix As String

    ''' <summary>
    ''' The DataTables are assigned, not copied, so any change made to them before a Script method
    ''' runs shows up in that method's output.
    ''' </summary>
    Public Sub New(ByVal Catalog As String, ByVal ConnectionString As String, ByVal SchemaName As String, ByVal tblname As String, ByVal dtPKeys As DataTable, ByVal dtFKeys As DataTable, ByVal dtColumns As DataTable, ByVal User As String, ByVal UpdateOnTimeStamp As Boolean, ByVal SPPrefix As String)
        Me.SchemaName = SchemaName
        Me.tblname = tblname
        Me.dtPKeys = dtPKeys
        Me.dtFKeys = dtFKeys
        Me.dtColumns = dtColumns
        Me.User = User
        Me.UpdateOnTimeStamp = UpdateOnTimeStamp
        DB.ConnectionString = ConnectionString
        DB.SetCatalog = Catalog
        Me.SPPrefix = SPPrefix
    End Sub

    Public Function ScriptInsertSP(ByRef SPCount As Integer) As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        SPCount = SPCount + 1
        sb.Append(CreateSP("Insert" & tblname))
        Dim IdentityField As String = Nothing
        Dim First As Boolean = True
        Dim dvTemp As New DataView(dtColumns)
        Dim row As Integer
        Dim col As Integer
        Dim x As Integer
        ' Timestamp and computed columns get their values from the server, so they cannot be
        ' inserted and get no parameter.
        dvTemp.RowFilter = "TYPE<>'timestamp' AND ISCOMPUTED=0"
        For row = 0 To dvTemp.Count - 1
            If dvTemp(row).Item("AUTOVAL") Then
                If First = False Then
                    sb.Append("," & vbNewLine)
                End If
                ' Spaces are removed from parameter names because a T-SQL variable name cannot
                ' contain them. Column references elsewhere keep the original name inside
                ' brackets.
                sb.Append("@" & CStr(dvTemp(row).Item("NAME")).Replace(" ", ""))
                sb.Append(AddTabs(CStr(dvTemp(row).Item("NAME"))))
                sb.Append(CStr(dvTemp(row).Item("TYPELENGTH")) & " OUTPUT")
                ' If more than one row is AUTOVAL, only the last one seen is read back by
                ' SCOPE_IDENTITY.
                IdentityField = CStr(dvTemp(row).Item("NAME")).Replace(" ", "")
                First = False
            Else
                If First = False Then
                    sb.Append("," & vbNewLine)
                End If
                sb.Append("@" & CStr(dvTemp(row).Item("NAME")).Replace(" ", ""))
                sb.Append(AddTabs(CStr(dvTemp(row).Item("NAME"))))
                sb.Append(dvTemp(row).Item("TYPELENGTH"))
                ' A nullable parameter gets the default "= null" so callers can leave it out.
                ' Binary and varbinary columns get no default.
                If dvTemp(row).Item("ISNULLABLE") Then
                    Select Case CStr(dvTemp(row).Item("TYPE")).ToUpper
                        Case "BINARY"
                        Case "VARBINARY"
                        Case Else
                            sb.Append(" = null")
                    End Select
                End If
                First = False
            End If
        Next
        sb.Append(vbNewLine, 2)
        sb.Append("AS" & vbNewLine)

        ' This filter also drops the AUTOVAL column, so the identity is never in the insert list.
        ' Both loops below walk this same view, so column names and values line up by position.
        dvTemp.RowFilter = "AUTOVAL =0 AND TYPE<>'timestamp' AND ISCOMPUTED=0"
        For col = 0 To dvTemp.Count - 1
            If col = 0 Then
                sb.Append("INSERT INTO [" & SchemaName & "].[" & tblname & "]" & vbNewLine)
                sb.Append(vbTab & "([" & CStr(dvTemp(col).Item("NAME")) & "]")
            Else
                sb.Append("," & vbNewLine)
                sb.Append(vbTab & "[" & CStr(dvTemp(col).Item("NAME")) & "]")
            End If
            ' The closing parenthesis is added after the last item. If the view is empty, neither
            ' the column list nor the VALUES list is written.
            If col = dvTemp.Count - 1 Then
                sb.Append(")" & vbNewLine)
            End If
        Next
        For x = 0 To dvTemp.Count - 1
            If x = 0 Then
                sb.Append("VALUES (@" & CStr(dvTemp(x).Item("NAME")).Replace(" ", ""))
            Else
                sb.Append("," & vbNewLine)
                sb.Append(vbTab & "@" & CStr(dvTemp(x).Item("NAME")).Replace(" ", ""))
            End If
            If x = dvTemp.Count - 1 Then
                sb.Append(")" & vbNewLine)
            End If
        Next

        ' In VB, comparing a string with Nothing treats Nothing as "". This test is therefore
        ' False both when no AUTOVAL column was found and when its name was empty.
        If IdentityField <> Nothing Then
            ' SCOPE_IDENTITY returns the identity produced in the current scope, so identities
            ' made by triggers on other tables do not change the OUTPUT value.
            sb.Append("SET @" & IdentityField & "=(SELECT SCOPE_IDENTITY())" & vbNewLine)
        End If

        sb.Append("GO" & vbNewLine & vbNewLine)
        sb.Append(GrantExecute("Insert" & tblname, User))
        Return sb
    End Function

    ''' <summary>
    ''' Writes up to three kinds of procedure: Get&lt;table&gt; for all rows,
    ''' Get&lt;table&gt;_&lt;key columns&gt; when the table has a primary key, and
    ''' Get&lt;table&gt;_&lt;column&gt; for each foreign key column of this table that is not a
    ''' primary key column.
    ''' </summary>
    Public Function ScriptSelectSP(ByRef SPCount As Integer) As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        SPCount = SPCount + 1
        sb.Append(CreateSP("Get" & tblname))
        sb.Append("AS" & vbNewLine)
        sb.Append(SelectColumns)
        sb.Append("FROM [" & SchemaName & "].[" & tblname & "]" & vbNewLine & vbNewLine)
        sb.Append("GO" & vbNewLine & vbNewLine)
        sb.Append(GrantExecute("Get" & tblname, User))
        Dim drTemp As DataRow
        Dim pkeys As String = Nothing
        For Each drTemp In dtPKeys.Rows
            ' Key column names are joined with no separator. Keys OrderId and LineNo give
            ' Get<table>_OrderIdLineNo, while update and delete put "_" before each key.
            pkeys = pkeys & CStr(drTemp.Item("COLUMN_NAME")).Replace(" ", "")
        Next
        ' If there are no primary key rows, pkeys stays Nothing and the key lookup procedure is
        ' skipped.
        If pkeys <> Nothing Then
            Dim row As Integer
            SPCount = SPCount + 1
            sb.Append(CreateSP("Get" & tblname & "_" & pkeys))
            Dim First As Boolean = True
            Dim dvTemp As DataView
            For row = 0 To dtPKeys.Rows.Count - 1
                dvTemp = New DataView(dtColumns)
                dvTemp.RowFilter = "NAME = '" & CStr(dtPKeys.Rows(row)("COLUMN_NAME")) & "'"
                ' The NAME filter finds the key column's TYPELENGTH, which is used in the
                ' parameter declaration.
                If dvTemp.Count > 0 Then
                    If First = True Then
                        sb.Append("@" & CStr(dtPKeys.Rows(row).Item("COLUMN_NAME")).Replace(" ", ""))
                        sb.Append(AddTabs(CStr(dtPKeys.Rows(row).Item("COLUMN_NAME"))))
                        sb.Append(dvTemp(0).Item("TYPELENGTH"))
                        First = False
                    Else
                        sb.Append("," & vbNewLine)
                        sb.Append("@" & CStr(dtPKeys.Rows(row).Item("COLUMN_NAME")).Replace(" ", ""))
                        sb.Append(AddTabs(CStr(dtPKeys.Rows(row).Item("COLUMN_NAME"))))
                        sb.Append(dvTemp(0).Item("TYPELENGTH"))
                    End If
                End If
            Next
            sb.Append(vbNewLine, 2)
            sb.Append("AS" & vbNewLine)
            sb.Append(SelectColumns)
            sb.Append("FROM [" & SchemaName & "].[" & tblname & "]" & vbNewLine)

            For row = 0 To dtPKeys.Rows.Count - 1
                If row = 0 Then
                    sb.Append("WHERE [" & CStr(dtPKeys.Rows(row).Item("COLUMN_NAME")) & "]=@" & CStr(dtPKeys.Rows(row).Item("COLUMN_NAME")).Replace(" ", "") & vbNewLine)
                Else
                    sb.Append("  AND [" & CStr(dtPKeys.Rows(row).Item("COLUMN_NAME")) & "]=@" & CStr(dtPKeys.Rows(row).Item("COLUMN_NAME")).Replace(" ", "") & vbNewLine & vbNewLine)
                End If
            Next
            sb.Append("GO" & vbNewLine & vbNewLine)
            sb.Append(GrantExecute("Get" & tblname & "_" & pkeys, User))
        End If
        Dim dvFK As New DataView(dtFKeys)
        Dim dvPK As DataView
        Dim dvTemp2 As DataView
        Dim row2 As Integer
        ' Keeps only foreign key rows where this table is the referencing table.
        dvFK.RowFilter = "FK_TABLE_NAME = '" & tblname & "'"
        If dvFK.Count > 0 Then
            For row2 = 0 To dvFK.Count - 1
                dvPK = New DataView(dtPKeys)
                dvPK.RowFilter = "COLUMN_NAME = '" & CStr(dvFK(row2)("FK_COLUMN_NAME")) & "'"
                ' A foreign key column that is also a key column is skipped. With a single-column
                ' key, its Get<table>_<column> name would be the same as the key lookup procedure
                ' written above.
                If dvPK.Count = 0 Then
                    SPCount = SPCount + 1
                    sb.Append(CreateSP("Get" & tblname & "_" & CStr(dvFK(row2)("FK_COLUMN_NAME")).Replace(" ", "")))
                    dvTemp2 = New DataView(dtColumns)
                    dvTemp2.RowFilter = "NAME = '" & CStr(dvFK(row2)("FK_COLUMN_NAME")) & "'"
                    If dvTemp2.Count > 0 Then
                        sb.Append("@" & CStr(dvTemp2(0).Item("NAME")).Replace(" ", ""))
                        sb.Append(AddTabs(CStr(dvTemp2(0).Item("NAME"))))
                        sb.Append(CStr(dvTemp2(0).Item("TYPELENGTH")) & vbNewLine & vbNewLine)
                    End If
                    sb.Append("AS" & vbNewLine)
                    sb.Append(SelectColumns)
                    sb.Append("FROM [" & SchemaName & "].[" & tblname & "]" & vbNewLine)
                    sb.Append("WHERE [" & CStr(dvTemp2(0).Item("NAME")) & "]=@" & CStr(dvTemp2(0).Item("NAME")).Replace(" ", "") & vbNewLine)
                    sb.Append("GO" & vbNewLine & vbNewLine)
                    sb.Append(GrantExecute("Get" & tblname & "_" & CStr(dvFK(row2)("FK_COLUMN_NAME")).Replace(" ", ""), User))
                End If
            Next
        End If
        Return sb
    End Function

    ''' <summary>
    ''' Lists every column in dtColumns with no filter, including timestamp and computed ones. The
    ''' first column is prefixed with SELECT and the rest follow as comma, newline, tab. The result
    ''' ends with a newline so the FROM line starts on its own line.
    ''' </summary>
    Private Function SelectColumns() As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        Dim row As Integer
        For row = 0 To dtColumns.Rows.Count - 1
            If row = 0 Then
                sb.Append("SELECT [" & CStr(dtColumns.Rows(row).Item("NAME")) & "]")
            Else
                sb.Append("," & vbNewLine)
                sb.Append(vbTab & "[" & CStr(dtColumns.Rows(row).Item("NAME")) & "]")
            End If
        Next
        If Me.Joins = True Then
            Dim dvFK As New DataView(dtFKeys)
            dvFK.RowFilter = "FK_TABLE_NAME = '" & tblname & "'"
            Dim row2 As Integer
            Dim dtTable As DataTable
            For row2 = 0 To dvFK.Count - 1
                ' A new empty table is assigned first. If the lookup throws, the message is shown,
                ' the loop below finds no rows, and no column is added for that foreign key.
                dtTable = New DataTable
                Try
                    dtTable = DB.GetColumns_TblName(CStr(dvFK(row2)("PK_TABLE_NAME")))
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                For Each drTemp As DataRow In dtTable.Rows
                    ' IndexOf is case-sensitive, and "> 0" requires the text to start after the
                    ' first character. "CustomerDescription" matches, but a column named exactly
                    ' "Description" (index 0) does not. Only the first match in each referenced
                    ' table is added.
                    If CType(drTemp.Item("NAME"), String).IndexOf(Me.JoinReturnField) > 0 Then
                        sb.Append("," & vbNewLine)
                        sb.Append(vbTab & "[" & CStr(drTemp.Item("NAME")) & "]")
                        Exit For
                    End If
                Next
            Next
        End If
        sb.Append(vbNewLine)
        Return sb
    End Function

    ''' <summary>
    ''' Writes Update&lt;table&gt;_&lt;key&gt;... only when the table has a primary key. Otherwise
    ''' it returns an empty builder and leaves SPCount unchanged.
    ''' </summary>
    Public Function ScriptUpdateSP(ByRef SPCount As Integer) As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        Dim drTemp As DataRow
        Dim pks As String = Nothing
        For Each drTemp In dtPKeys.Rows
            ' Each key gets a leading "_". Keys OrderId and LineNo give the suffix
            ' "_OrderId_LineNo".
            pks = pks & "_" & CStr(drTemp.Item("COLUMN_NAME")).Replace(" ", "")
        Next
        If pks <> Nothing Then
            Dim row As Integer
            SPCount = SPCount + 1
            sb.Append(CreateSP("Update" & tblname & pks))
            ' Create Variables List
            Dim dvTemp As New DataView(dtColumns)
            ' Parameters cover every non-computed column, including AUTOVAL and timestamp columns,
            ' because those may appear in the WHERE clause even though they are never assigned.
            dvTemp.RowFilter = "ISCOMPUTED=0"
            For row = 0 To dvTemp.Count - 1
                If row = 0 Then
                    sb.Append("@" & CStr(dvTemp(row).Item("NAME")).Replace(" ", ""))
                    sb.Append(AddTabs(CStr(dvTemp(row).Item("NAME"))))
                    sb.Append(dvTemp(row).Item("TYPELENGTH"))
                Else
                    sb.Append("," & vbNewLine)
                    sb.Append("@" & CStr(dvTemp(row).Item("NAME")).Replace(" ", ""))
                    sb.Append(AddTabs(CStr(dvTemp(row).Item("NAME"))))
                    sb.Append(dvTemp(row).Item("TYPELENGTH"))
                End If
            Next
            sb.Append(vbNewLine, 2)
            sb.Append("AS" & vbNewLine)

            ' AND generate the fields to Update
            Dim col As Integer
            Dim First As Boolean = True
            ' SET excludes AUTOVAL columns, and the loop below also skips timestamp columns. First
            ' marks the first column kept, which writes the UPDATE line.
            dvTemp.RowFilter = "AUTOVAL = 0 AND ISCOMPUTED=0"
            For col = 0 To dvTemp.Count - 1
                If CStr(dvTemp(col).Item("TYPE")).ToUpper <> "TIMESTAMP" Then
                    If First = True Then
                        sb.Append("UPDATE [" & SchemaName & "].[" & tblname & "]" & vbNewLine)
                        sb.Append("SET [" & CStr(dvTemp(col).Item("NAME")) & "]=@" & CStr(dvTemp(col).Item("NAME")).Replace(" ", ""))
                        First = False
                    Else
                        sb.Append("," & vbNewLine)
                        sb.Append(vbTab & "[" & CStr(dvTemp(col).Item("NAME")) & "]=@" & CStr(dvTemp(col).Item("NAME")).Replace(" ", ""))
                    End If
                End If
            Next


            Dim y As Integer
            For y = 0 To dtPKeys.Rows.Count - 1
                If y = 0 Then
                    sb.Append(vbNewLine & "WHERE [" & CStr(dtPKeys.Rows(y).Item("COLUMN_NAME")) & "]=@" & CStr(dtPKeys.Rows(y).Item("COLUMN_NAME")).Replace(" ", "") & vbNewLine)
                Else
                    sb.Append("  AND [" & CStr(dtPKeys.Rows(y).Item("COLUMN_NAME")) & "]=@" & CStr(dtPKeys.Rows(y).Item("COLUMN_NAME")).Replace(" ", "") & vbNewLine)
                End If
            Next
            ' Adds an AND test for each timestamp column. Its parameter is already declared,
            ' because the filter that built the parameter list removed only computed columns.
            If Me.UpdateOnTimeStamp = True Then
                Dim x As Integer
                ' Reuses dvTemp and replaces the previous filter. The SET list has already been
                ' written, so this change does not affect it.
                dvTemp.RowFilter = "TYPE = 'timestamp'"
                For x = 0 To dvTemp.Count - 1
                    sb.Append("  AND [" & CStr(dvTemp(x).Item("NAME")) & "]=@" & CStr(dvTemp(x).Item("NAME")).Replace(" ", "") & vbNewLine)
                Next
            End If
            sb.Append(vbNewLine)
            sb.Append("GO" & vbNewLine & vbNewLine)
            sb.Append(GrantExecute("Update" & tblname & pks, User))
            Return sb
        End If
        Return sb
    End Function

    ''' <summary>
    ''' Writes Delete&lt;table&gt;_&lt;key&gt;..., with the same name suffix as the update
    ''' procedure, when a primary key exists. Its only parameters are the key columns, each typed by
    ''' looking up its TYPELENGTH in dtColumns.
    ''' </summary>
    Public Function ScriptDeleteSP(ByRef SPCount As Integer) As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        Dim drTemp As DataRow
        Dim pks As String = Nothing
        For Each drTemp In dtPKeys.Rows
            pks = pks & "_" & CStr(drTemp.Item("COLUMN_NAME")).Replace(" ", "")
        Next
        If pks <> Nothing Then
            SPCount = SPCount + 1
            sb.Append(CreateSP("Delete" & tblname & pks))
            Dim row As Integer
            Dim dvTemp As DataView
            Dim First As Boolean = True
            For row = 0 To dtPKeys.Rows.Count - 1
                dvTemp = New DataView(dtColumns)
                dvTemp.RowFilter = "NAME = '" & CStr(dtPKeys.Rows(row)("COLUMN_NAME")) & "'"
                If dvTemp.Count > 0 Then
                    If First = True Then
                        sb.Append("@" & CStr(dtPKeys.Rows(row).Item("COLUMN_NAME")).Replace(" ", ""))
                        sb.Append(AddTabs(CStr(dtPKeys.Rows(row).Item("COLUMN_NAME"))))
                        sb.Append(dvTemp(0).Item("TYPELENGTH"))
                        First = False
                    Else
                        sb.Append("," & vbNewLine)
                        sb.Append("@" & CStr(dtPKeys.Rows(row).Item("COLUMN_NAME")).Replace(" ", ""))
                        sb.Append(AddTabs(CStr(dtPKeys.Rows(row).Item("COLUMN_NAME"))))
                        sb.Append(dvTemp(0).Item("TYPELENGTH"))
                    End If
                End If
            Next
            sb.Append(vbNewLine, 2)
            sb.Append("AS" & vbNewLine)

            sb.Append("DELETE FROM [" & SchemaName & "].[" & tblname & "]" & vbNewLine)
            Dim y As Integer
            For y = 0 To dtPKeys.Rows.Count - 1
                If y = 0 Then
                    sb.Append("WHERE [" & CStr(dtPKeys.Rows(y).Item("COLUMN_NAME")) & "]=@" & CStr(dtPKeys.Rows(y).Item("COLUMN_NAME")).Replace(" ", "") & vbNewLine)
                Else
                    sb.Append("  AND [" & CStr(dtPKeys.Rows(y).Item("COLUMN_NAME")) & "]=@" & CStr(dtPKeys.Rows(y).Item("COLUMN_NAME")).Replace(" ", "") & vbNewLine & vbNewLine)
                End If
            Next

            sb.Append("GO" & vbNewLine & vbNewLine)
            sb.Append(GrantExecute("Delete" & tblname & pks, User))
            Return sb
        End If
        Return sb
    End Function

    ''' <summary>
    ''' Returns the tabs placed between a parameter name and its type, so that types line up. Longer
    ''' names get fewer tabs, about one fewer for each four characters. "CustomerId" (length 10, at
    ''' least 7) gets 8 tabs, and a 20-character name gets 5. Length is measured on the original
    ''' name, spaces included, after trimming.
    ''' </summary>
    Public Function AddTabs(ByVal Field As String) As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        Dim intLen As Integer = Len(Trim(Field))
        ' Names of 49 characters or more and names of 35 to 48 both get one tab. Names of 3 to 10
        ' characters get 8 tabs, and shorter names get 9.
        If intLen >= 49 Then
            sb.Append(ControlChars.Tab)
            Return sb
        ElseIf intLen >= 35 Then
            sb.Append(vbTab, 1)
            Return sb
        ElseIf intLen >= 31 Then
            sb.Append(vbTab, 2)
            Return sb
        ElseIf intLen >= 27 Then
            sb.Append(vbTab, 3)
            Return sb
        ElseIf intLen >= 23 Then
            sb.Append(vbTab, 4)
            Return sb
        ElseIf intLen >= 19 Then
            sb.Append(vbTab, 5)
            Return sb
        ElseIf intLen >= 15 Then
            sb.Append(vbTab, 6)
            Return sb
        ElseIf intLen >= 11 Then
            sb.Append(vbTab, 7)
            Return sb
        ElseIf intLen >= 7 Then
            sb.Append(vbTab, 8)
            Return sb
        ElseIf intLen >= 3 Then
            sb.Append(vbTab, 8)
            Return sb
        Else
            sb.Append(vbTab, 9)
            Return sb
        End If
    End Function

    ''' <summary>
    ''' Cuts the name at 128 characters, as CreateSP does, so the GRANT names the procedure that was
    ''' created. The check uses the User field, not the parameter. When the field is empty, no grant
    ''' is written.
    ''' </summary>
    Public Function GrantExecute(ByVal sp As String, ByVal User As String) As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        If Len(sp) > 128 Then sp = Left(sp, 128)
        If Len(Me.User) > 0 Then
            sb.Append("GRANT EXECUTE ON [" & SchemaName & "].[" & SPPrefix & sp & "] TO [" & Me.User & "]" & vbNewLine)
            sb.Append("GO" & vbNewLine & vbNewLine)
        End If
        Return sb
    End Function

    ''' <summary>
    ''' 128 characters is SQL Server's identifier limit. A longer name is written out in full as a
    ''' T-SQL comment, then cut to 128 characters before the CREATE line.
    ''' </summary>
    Public Function CreateSP(ByVal sp As String) As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        If Len(sp) > 128 Then
            sb.Append("--Procedure name longer than 128 characters, name truncated" & vbNewLine)
            sb.Append("--" & SPPrefix & sp & vbNewLine)
            sp = Left(sp, 128)
        End If
        sb.Append("CREATE PROCEDURE [" & SchemaName & "].[" & SPPrefix & sp & "]" & vbNewLine)
        Return sb
    End Function

End Class

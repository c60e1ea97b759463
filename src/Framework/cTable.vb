' The table and field classes of the site's framework.
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Field data types, read by cField.SetDbValue, which stores string, memo and any other value
    ''' as text.
    ''' </summary>
    Public Const EW_DATATYPE_NUMBER As Integer = 1
    Public Const EW_DATATYPE_DATE As Integer = 2
    Public Const EW_DATATYPE_STRING As Integer = 3
    Public Const EW_DATATYPE_BOOLEAN As Integer = 4
    Public Const EW_DATATYPE_MEMO As Integer = 5

    ' Attributes written as name="value" pairs
    Public Shared Function ew_AttrString(ByVal attrs As Hashtable) As String
        ' Each value that ew_NotEmpty accepts becomes a space-led name="value" pair, with the
        ' value HTML-encoded and the name not, so the result can follow a tag name directly; the
        ' order is the Hashtable's and is not fixed.
        Dim s As String = ""
        For Each k As Object In attrs.Keys
            If ew_NotEmpty(attrs(k)) Then s &= " " & k & "=""" & ew_HtmlEncode(attrs(k)) & """"
        Next
        Return s
    End Function

    ''' <summary>
    ''' Holds a table's fields and per-user list state, builds its SQL and URLs, and offers
    ''' overridable event hooks; TableVar names the session keys, phrase keys and page names, while
    ''' TableName names the database table.
    ''' </summary>
    Public Class cTable
        Implements IDisposable

        Public TableVar As String
        Public TableName As String
        ''' <summary>
        ''' Keyed by field name in the order AddField was called; every entry of KeyFields must be
        ''' one of these keys, because KeyFilter, Delete and KeyUrl look them up here.
        ''' </summary>
        Public Fields As New OrderedDictionary
        Public KeyFields As String()
        Public UseTokenInUrl As Boolean = False
        Public Export As String = ""
        Public ExportAll As Boolean = True
        Public ExportReturnUrl As String = ""
        Public CurrentDetailTable As String = ""
        Public CurrentAction As String = ""
        Public CurrentFilter As String = ""
        Public CurrentOrder As String = ""
        Public CurrentOrderType As String = ""
        Public RowType As Integer
        Public CssClass As String = ""
        Public CssStyle As String = ""
        Public RowAttrs As New Hashtable
        Public EventCancelled As Boolean
        Public CancelMessage As String = ""
        Public SendEmail As Boolean
        Public AllowAddDeleteRow As Boolean = True
        Public GridAddRowCount As Integer = 5
        Public TableCustomInnerHtml As String = ""
        Public SqlOrderBy As String = ""

        Public Sub New(ByVal name As String, ByVal ParamArray keys As String())
            ' Both names start equal; the keys are field names, not column names.
            TableVar = name
            TableName = name
            KeyFields = keys
        End Sub

        Public Function AddField(ByVal name As String, ByVal datatype As Integer, Optional ByVal column As String = Nothing) As cField
            ' The column defaults to the field name; OrderedDictionary.Add throws when the same
            ' field name is added twice.
            Dim fld As New cField(Me, name, IIf(column Is Nothing, name, column), datatype)
            Fields.Add(name, fld)
            Return fld
        End Function

        Public ReadOnly Property TableCaption() As String
            Get
                Return Language.TablePhrase(TableVar, "TblCaption")
            End Get
        End Property

        ' Values kept in the session for this table
        Protected Property SessionValue(ByVal name As String) As Object
            Get
                ' The session key joins EW_PROJECT_NAME, TableVar and the name with underscores,
                ' so each table keeps its own values: for TableVar Trips, "Where" is stored under
                ' EW_PROJECT_NAME & "_Trips_Where".
                Return ew_Session(EW_PROJECT_NAME & "_" & TableVar & "_" & name)
            End Get
            Set(ByVal v As Object)
                ew_Session(EW_PROJECT_NAME & "_" & TableVar & "_" & name) = v
            End Set
        End Property

        Public Property SessionWhere() As String
            Get
                ' Convert.ToString turns an unset session value into "", so callers get "" rather
                ' than Nothing.
                Return Convert.ToString(SessionValue("Where"))
            End Get
            Set(ByVal v As String)
                SessionValue("Where") = v
            End Set
        End Property

        Public Property SessionOrderBy() As String
            Get
                Return Convert.ToString(SessionValue("OrderBy"))
            End Get
            Set(ByVal v As String)
                SessionValue("OrderBy") = v
            End Set
        End Property

        Public Property StartRecordNumber() As Integer
            Get
                Return ew_ConvertToInt(SessionValue(EW_TABLE_START_REC))
            End Get
            Set(ByVal v As Integer)
                SessionValue(EW_TABLE_START_REC) = v
            End Set
        End Property

        Public Property RecordsPerPage() As Integer
            Get
                Return ew_ConvertToInt(SessionValue("RecPerPage"))
            End Get
            Set(ByVal v As Integer)
                SessionValue("RecPerPage") = v
            End Set
        End Property

        ' Where an add, edit or delete page goes when done
        Public ReadOnly Property ReturnUrl() As String
            Get
                Return ListUrl
            End Get
        End Property

        Public Property CurrentMasterTable() As String
            Get
                Return Convert.ToString(SessionValue("MasterTable"))
            End Get
            Set(ByVal v As String)
                SessionValue("MasterTable") = v
            End Set
        End Property

        ' Key values kept for the add, edit and delete pages
        Public Function GetKey(ByVal name As String) As Object
            Return SessionValue("Key_" & name)
        End Function

        Public Sub SetKey(ByVal name As String, ByVal value As Object)
            SessionValue("Key_" & name) = value
        End Sub

        ' SQL
        Public ReadOnly Property SqlFrom() As String
            Get
                Return "[dbo].[" & TableName & "]"
            End Get
        End Property

        Public ReadOnly Property KeyFilter() As String
            Get
                ' The filter comes from each key field's CurrentValue, so those values must be
                ' loaded first. A non-numeric value turns the whole filter into 0=1, which matches
                ' no row, and with no key fields the result is "". Example: key ID with
                ' CurrentValue 7 gives "[ID] = " followed by ew_AdjustSql of 7.
                Dim filter As String = ""
                For Each k As String In KeyFields
                    Dim fld As cField = Fields(k)
                    If Not IsNumeric(fld.CurrentValue) Then Return "0=1" ' Invalid key
                    ew_AddFilter(filter, "[" & fld.FldColumn & "] = " & ew_AdjustSql(fld.CurrentValue))
                Next
                Return filter
            End Get
        End Property

        Public Function BuildSql(ByVal where As String, ByVal orderby As String) As String
            ' Clauses are added only when non-empty: BuildSql("", "[Name] ASC") on table Trips
            ' gives SELECT * FROM [dbo].[Trips] ORDER BY [Name] ASC.
            Dim sql As String = "SELECT * FROM " & SqlFrom
            If ew_NotEmpty(where) Then sql &= " WHERE " & where
            If ew_NotEmpty(orderby) Then sql &= " ORDER BY " & orderby
            Return sql
        End Function

        Public ReadOnly Property SQL() As String
            Get
                ' Uses only CurrentFilter and SqlOrderBy and ignores the session filter and order
                ' that ListSQL uses.
                Return BuildSql(CurrentFilter, SqlOrderBy)
            End Get
        End Property

        Private ReadOnly Property ListWhere() As String
            Get
                ' Works on a local string, so adding CurrentFilter never changes the stored
                ' session filter.
                Dim where As String = SessionWhere
                ew_AddFilter(where, CurrentFilter)
                Return where
            End Get
        End Property

        Public ReadOnly Property ListSQL() As String
            Get
                Return BuildSql(ListWhere, SessionOrderBy)
            End Get
        End Property

        Public ReadOnly Property SelectCountSQL() As String
            Get
                ' Counts with the same ListWhere as ListSQL, so the count matches the rows the
                ' list reads.
                Return "SELECT COUNT(*) FROM " & SqlFrom & IIf(ew_NotEmpty(ListWhere), " WHERE " & ListWhere, "")
            End Get
        End Property

        ' Insert, update and delete, the values as parameters
        Private Function AddParameters(ByVal cmd As SqlCommand, ByVal rs As OrderedDictionary) As String()
            ' Parameters are numbered @p1, @p2 and so on in rs key order, and the names come back
            ' in that same order; Insert and Update rely on this to pair names(i) with @p(i+1).
            ' Nothing becomes DBNull.Value because ADO.NET does not send a parameter whose value
            ' is null.
            Dim names As New List(Of String)
            For Each k As String In rs.Keys
                names.Add(k)
                cmd.Parameters.AddWithValue("@p" & names.Count, IIf(rs(k) Is Nothing, DBNull.Value, rs(k)))
            Next
            Return names.ToArray()
        End Function

        Public Function Insert(ByVal rs As OrderedDictionary) As Integer
            Dim cmd As New SqlCommand()
            Dim names As String() = AddParameters(cmd, rs)
            Dim cols As New List(Of String), vals As New List(Of String)
            For i As Integer = 0 To names.Length - 1
                ' Example: rs with keys Name and Price gives INSERT INTO [dbo].[Trips] ([Name],
                ' [Price]) VALUES (@p1, @p2), with ColumnOf mapping any key that is a field name
                ' to that field's column.
                cols.Add("[" & ColumnOf(names(i)) & "]")
                vals.Add("@p" & (i + 1))
            Next
            cmd.CommandText = "INSERT INTO " & SqlFrom & " (" & String.Join(", ", cols.ToArray()) & ") VALUES (" & String.Join(", ", vals.ToArray()) & ")"
            Return Conn.Execute(cmd)
        End Function

        Public Function Update(ByVal rs As OrderedDictionary) As Integer
            Dim cmd As New SqlCommand()
            Dim names As String() = AddParameters(cmd, rs)
            Dim sets As New List(Of String)
            For i As Integer = 0 To names.Length - 1
                sets.Add("[" & ColumnOf(names(i)) & "] = @p" & (i + 1))
            Next
            ' CurrentFilter is the whole WHERE clause, so it must hold the row's filter, such as
            ' KeyFilter, before this is called.
            cmd.CommandText = "UPDATE " & SqlFrom & " SET " & String.Join(", ", sets.ToArray()) & " WHERE " & CurrentFilter
            Return Conn.Execute(cmd)
        End Function

        Public Function Delete(ByVal rs As OrderedDictionary) As Integer
            Dim cmd As New SqlCommand()
            Dim where As String = ""
            For Each k As String In KeyFields
                ' Key values are read from rs by column name, while the parameters are named after
                ' the field: key field ID on column TripID gives [TripID] = @ID.
                cmd.Parameters.AddWithValue("@" & k, rs(Fields(k).FldColumn))
                ew_AddFilter(where, "[" & Fields(k).FldColumn & "] = @" & k)
            Next
            cmd.CommandText = "DELETE FROM " & SqlFrom & " WHERE " & where
            Return Conn.Execute(cmd)
        End Function

        ' Row values are keyed by field name or by column name
        Private Function ColumnOf(ByVal name As String) As String
            ' A name that matches a field maps to that field's column; any other name passes
            ' through and is used as the column.
            If Fields.Contains(name) Then Return CType(Fields(name), cField).FldColumn
            Return name
        End Function

        ' URLs
        Public Function KeyUrl(ByVal url As String, Optional ByVal parm As String = "") As String
            For Each k As String In KeyFields
                ' An empty key makes the link an alert instead of a URL.
                If ew_Empty(Fields(k).CurrentValue) Then Return "javascript:alert('Invalid Record! Key is null');"
                ' Each key is appended as name=value with the value URL-encoded: with parm
                ' "a=edit" and ID 7 the result is url followed by "?a=edit&ID=7".
                parm &= IIf(parm = "", "", "&") & k & "=" & ew_UrlEncode(Fields(k).CurrentValue)
            Next
            Return url & "?" & parm
        End Function

        Public ReadOnly Property ListUrl() As String
            Get
                ' Page names are TableVar plus a suffix, so TableVar Trips gives Tripslist.aspx.
                Return TableVar & "list.aspx"
            End Get
        End Property

        Public ReadOnly Property AddUrl() As String
            Get
                Return TableVar & "add.aspx"
            End Get
        End Property

        Public ReadOnly Property ViewUrl() As String
            Get
                Return KeyUrl(TableVar & "view.aspx")
            End Get
        End Property

        Public ReadOnly Property EditUrl() As String
            Get
                Return KeyUrl(TableVar & "edit.aspx")
            End Get
        End Property

        Public ReadOnly Property CopyUrl() As String
            Get
                ' A copy opens the add page with the source row's key in the query string.
                Return KeyUrl(TableVar & "add.aspx")
            End Get
        End Property

        Public ReadOnly Property DeleteUrl() As String
            Get
                Return KeyUrl(TableVar & "delete.aspx")
            End Get
        End Property

        Public ReadOnly Property InlineEditUrl() As String
            Get
                Return KeyUrl(ew_CurrentPage(), "a=edit")
            End Get
        End Property

        Public ReadOnly Property InlineCopyUrl() As String
            Get
                Return KeyUrl(ew_CurrentPage(), "a=copy")
            End Get
        End Property

        ' Sorting: a header link asks for the other order than the one in use
        Public Function SortUrl(ByVal fld As cField) As String
            ' There are no sort links while an action runs or during an export.
            If ew_NotEmpty(CurrentAction) OrElse ew_NotEmpty(Export) Then Return ""
            ' The link asks for DESC only when the field is now sorted ASC; an unsorted or DESC
            ' field gets ASC.
            Return ew_CurrentPage() & "?order=" & ew_UrlEncode(fld.FldName) & "&ordertype=" & IIf(fld.Sort = "ASC", "DESC", "ASC")
        End Function

        Public Sub UpdateSort(ByVal fld As cField)
            ' Every field except the one named in CurrentOrder loses its stored sort, so calling
            ' this for each field leaves only that one marked.
            If CurrentOrder <> fld.FldName Then
                fld.Sort = ""
                Exit Sub
            End If
            Dim sortType As String = UCase(CurrentOrderType)
            ' A missing or unknown CurrentOrderType toggles the stored order: ASC becomes DESC,
            ' and anything else becomes ASC.
            If sortType <> "ASC" AndAlso sortType <> "DESC" Then sortType = IIf(fld.Sort = "ASC", "DESC", "ASC")
            fld.Sort = sortType
            ' The chosen order replaces the session order that ListSQL reads.
            SessionOrderBy = "[" & fld.FldColumn & "] " & sortType
        End Sub

        ' Attributes
        Public Sub ResetAttrs()
            CssClass = ""
            CssStyle = ""
            RowAttrs.Clear()
            ' This also clears the field attributes, including the titles SetupFieldTitles puts in
            ' EditAttrs, so the titles must be set again afterwards.
            For Each fld As cField In Fields.Values
                fld.ResetAttrs()
            Next
        End Sub

        Public ReadOnly Property RowAttributes() As String
            Get
                ' The clone keeps the CssClass and CssStyle merge out of RowAttrs, so reading this
                ' property twice does not merge them twice.
                Dim attrs As Hashtable = RowAttrs.Clone()
                attrs("class") = ew_AppendClass(Convert.ToString(attrs("class")), CssClass)
                ' CssStyle goes before any style already in RowAttrs.
                attrs("style") = Trim(CssStyle & " " & Convert.ToString(attrs("style")))
                Return ew_AttrString(attrs)
            End Get
        End Property

        Public Sub SetupFieldTitles()
            For Each fld As cField In Fields.Values
                Dim title As String = Language.FieldPhrase(TableVar, fld.FldName, "FldTitle")
                ' Only a non-empty FldTitle phrase, keyed table/field/FldTitle, sets the title.
                If ew_NotEmpty(title) Then fld.EditAttrs("title") = title
            Next
        End Sub

        ' Table events
        Public Overridable Sub Recordset_Selecting(ByRef filter As String)
        End Sub

        ''' <summary>
        ''' Empty hooks for subclasses: the ByRef filters let an override change the caller's
        ''' filter, and the Boolean hooks return True unless overridden.
        ''' </summary>
        Public Overridable Sub Recordset_Selected(ByVal rs As SqlDataReader)
        End Sub

        Public Overridable Sub Row_Selecting(ByRef filter As String)
        End Sub

        Public Overridable Sub Row_Selected(ByVal rs As OrderedDictionary)
        End Sub

        Public Overridable Function Row_Inserting(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary) As Boolean
            Return True
        End Function

        Public Overridable Sub Row_Inserted(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary)
        End Sub

        Public Overridable Function Row_Updating(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary) As Boolean
            Return True
        End Function

        Public Overridable Sub Row_Updated(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary)
        End Sub

        Public Overridable Function Row_Deleting(ByVal rs As OrderedDictionary) As Boolean
            Return True
        End Function

        Public Overridable Sub Row_Deleted(ByVal rs As OrderedDictionary)
        End Sub

        Public Overridable Sub Row_Rendering()
        End Sub

        Public Overridable Sub Row_Rendered()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class cUpload
        Public DbValue As Object
    End Class

    ''' <summary>
    ''' One field of a cTable: FldName is its key in Table.Fields and FldColumn is its database
    ''' column, and each of the three value properties below copies what it is given into
    ''' CurrentValue.
    ''' </summary>
    Public Class cField
        Public Table As cTable
        Public FldName As String
        Public FldColumn As String
        Public FldDataType As Integer
        Public Visible As Boolean = True
        Public [ReadOnly] As Boolean
        Public FldIsDetailKey As Boolean
        ''' <summary>
        ''' Holds the value set last, either directly or through FormValue, QueryStringValue or
        ''' DbValue.
        ''' </summary>
        Public CurrentValue As Object
        Public OldValue As Object
        Public ViewValue As Object
        Public EditValue As Object
        Public HrefValue As Object = ""
        Public TooltipValue As String = ""
        Public ViewCustomAttributes As String = ""
        Public EditCustomAttributes As String = ""
        Public LinkCustomAttributes As String = ""
        Public CustomMsg As String = ""
        Public CellAttrs As New Hashtable
        Public ViewAttrs As New Hashtable
        Public EditAttrs As New Hashtable
        Public LinkAttrs As New Hashtable
        Public Upload As New cUpload
        Public UploadPath As String = EW_UPLOAD_DEST_PATH
        Private m_FormValue As Object
        Private m_QueryStringValue As Object
        Private m_DbValue As Object

        Public Sub New(ByVal tbl As cTable, ByVal name As String, ByVal column As String, ByVal datatype As Integer)
            Table = tbl
            FldName = name
            FldColumn = column
            FldDataType = datatype
        End Sub

        Public ReadOnly Property FldCaption() As String
            Get
                Return Language.FieldPhrase(Table.TableVar, FldName, "FldCaption")
            End Get
        End Property

        Public ReadOnly Property FldErrMsg() As String
            Get
                Return Language.FieldPhrase(Table.TableVar, FldName, "FldErrMsg")
            End Get
        End Property

        Public ReadOnly Property FldTagCaption(ByVal i As Integer) As String
            Get
                ' The index is appended to the phrase id, so i = 2 reads FldTagCaption2.
                Return Language.FieldPhrase(Table.TableVar, FldName, "FldTagCaption" & i)
            End Get
        End Property

        Public Property FormValue() As Object
            Get
                Return m_FormValue
            End Get
            Set(ByVal v As Object)
                m_FormValue = v
                ' Setting any of the three source values also sets CurrentValue, so the last one
                ' set is what KeyFilter, KeyUrl and the like use.
                CurrentValue = v
            End Set
        End Property

        Public Property QueryStringValue() As Object
            Get
                Return m_QueryStringValue
            End Get
            Set(ByVal v As Object)
                m_QueryStringValue = v
                CurrentValue = v
            End Set
        End Property

        Public Property DbValue() As Object
            Get
                Return m_DbValue
            End Get
            Set(ByVal v As Object)
                m_DbValue = v
                CurrentValue = v
            End Set
        End Property

        ' Sort order, kept in the session
        Public Property Sort() As String
            Get
                ' Stored per table and field in the session, so it lasts between requests; an
                ' unset sort reads as "".
                Return Convert.ToString(ew_Session(EW_PROJECT_NAME & "_" & Table.TableVar & "_" & FldName & "_Sort"))
            End Get
            Set(ByVal v As String)
                ew_Session(EW_PROJECT_NAME & "_" & Table.TableVar & "_" & FldName & "_Sort") = v
            End Set
        End Property

        ' Puts the value in rs in the field's type, unless skipped
        Public Sub SetDbValue(ByVal rs As OrderedDictionary, ByVal value As Object, ByVal def As Object, ByVal skip As Boolean)
            ' Skipping leaves rs as it is, so the column is not added for Insert or Update.
            If skip Then Exit Sub
            Dim v As Object = def
            If ew_NotEmpty(value) Then
                Select Case FldDataType
                    ' Empty input gives def. Numbers go through IsNumeric and then Val, so "12.5"
                    ' gives 12.5 and "abc" gives def; dates must pass IsDate, and memo, string and
                    ' any other type are stored as text.
                    Case EW_DATATYPE_NUMBER : v = IIf(IsNumeric(value), Val(Convert.ToString(value)), def)
                    Case EW_DATATYPE_DATE : v = IIf(IsDate(value), Convert.ToDateTime(value), def)
                    Case EW_DATATYPE_BOOLEAN : v = ew_ConvertToBool(value)
                    Case Else : v = Convert.ToString(value)
                End Select
            End If
            ' The value is stored under the column name, which Delete and ColumnOf expect.
            rs(FldColumn) = v
        End Sub

        Public Sub ResetAttrs()
            CellAttrs.Clear()
            ViewAttrs.Clear()
            EditAttrs.Clear()
            LinkAttrs.Clear()
        End Sub

        Public ReadOnly Property ListViewValue() As String
            Get
                ' An empty view value renders as a non-breaking space so the list cell still
                ' shows.
                If ew_Empty(ViewValue) Then Return "&nbsp;"
                Return Convert.ToString(ViewValue)
            End Get
        End Property

        Public ReadOnly Property CellAttributes() As String
            Get
                Return ew_AttrString(CellAttrs)
            End Get
        End Property

        Public ReadOnly Property ViewAttributes() As String
            Get
                ' Custom attribute text is added as raw markup after the encoded pairs.
                Return ew_AttrString(ViewAttrs) & IIf(ew_NotEmpty(ViewCustomAttributes), " " & ViewCustomAttributes, "")
            End Get
        End Property

        Public ReadOnly Property EditAttributes() As String
            Get
                Return ew_AttrString(EditAttrs) & IIf(ew_NotEmpty(EditCustomAttributes), " " & EditCustomAttributes, "")
            End Get
        End Property

        Public ReadOnly Property LinkAttributes() As String
            Get
                ' With no href there are no link attributes at all, not even those in LinkAttrs.
                If ew_Empty(HrefValue) Then Return ""
                ' Working on a clone keeps href and title out of LinkAttrs itself.
                Dim attrs As Hashtable = LinkAttrs.Clone()
                attrs("href") = HrefValue
                If ew_NotEmpty(TooltipValue) Then attrs("title") = TooltipValue
                Return ew_AttrString(attrs) & IIf(ew_NotEmpty(LinkCustomAttributes), " " & LinkCustomAttributes, "")
            End Get
        End Property
    End Class
End Class

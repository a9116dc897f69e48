Imports System.Xml
Imports WELNONO
Imports WELNONOFRW.FRW.TTXMLMessage

Namespace Global.OM_DEPOSITS
    ''' <summary>
    ''' The record life cycle every screen's business class shares. A screen names its stored tables
    ''' (the header first), its key columns and its grids; each table holds the columns of the screen's
    ''' dataset table that the database table has, the keys, RecStatus (A authorised, U unauthorised,
    ''' F draft, R rejected), ModifiedBy and ModifiedDate. Grid rows (TBLCONTROL.&lt;grid&gt;_GrdXml) are
    ''' rows of their detail table, numbered by SlNo.
    ''' </summary>
    Public MustInherit Class OMBase
        Public ScrXmlCaption As String
        Public ScrXmlSchema As String

        Protected objXmlMsg As New clsXMLMessage
        Protected ColnEntVar() As Collection
        Protected dsFlds As DataSet
        Protected StrErrMsg As String

        ''' <summary>The dataset tables stored under the record's key, the header first.</summary>
        Protected MustOverride ReadOnly Property StoredTables As String()
        ''' <summary>The key columns, read from the header table.</summary>
        Protected MustOverride ReadOnly Property KeyColumns As String()
        ''' <summary>Grid name (TBLCONTROL prefix) and the table its rows are stored in.</summary>
        Protected Overridable ReadOnly Property GridTables As String(,)
            Get
                Return New String(,) {}
            End Get
        End Property

#Region "Message"
        Protected Sub FnLoad(Xml As String)
            objXmlMsg.FuncGetXMLString(Xml, ColnEntVar, dsFlds, StrErrMsg, "")
        End Sub

        Protected Function FnReply(Success As Boolean) As String()
            Return New String() {If(Success, "-1", "0"), objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)}
        End Function

        ''' <summary>A failure reply with one validation message (no &amp; &lt; &gt; ' or line breaks in the text).</summary>
        Protected Function FnFail(Text As String, Optional MsgType As String = "VALIDATIONS") As String()
            StrErrMsg = objXmlMsg.FuncAppendMessage(StrErrMsg, "", MsgType, Text)
            Return FnReply(False)
        End Function

        Protected Function FnEnt(Name As String) As String
            For Each c As Collection In ColnEntVar
                If String.Equals(CStr(c("NAME")), Name, StringComparison.OrdinalIgnoreCase) Then Return CStr(c("INNERTEXT"))
            Next
            Return ""
        End Function

        Protected Sub FnSetEnt(Name As String, Value As String)
            For Each c As Collection In ColnEntVar
                If String.Equals(CStr(c("NAME")), Name, StringComparison.OrdinalIgnoreCase) Then
                    c.Remove("INNERTEXT")
                    c.Add(Value, "INNERTEXT")
                    Return
                End If
            Next
            Dim n As New Collection
            n.Add(Value, "INNERTEXT")
            n.Add(Name, "NAME")
            ReDim Preserve ColnEntVar(ColnEntVar.Length)
            ColnEntVar(ColnEntVar.Length - 1) = n
        End Sub

        ''' <summary>Row 0 of a dataset table, added when the table has none.</summary>
        Protected Function FnRow(TableName As String) As DataRow
            Dim dt = dsFlds.Tables(TableName)
            If dt.Rows.Count = 0 Then dt.Rows.Add(dt.NewRow())
            Return dt.Rows(0)
        End Function

        Protected Function FnVal(TableName As String, Column As String) As String
            Dim dt = dsFlds.Tables(TableName)
            If dt Is Nothing OrElse Not dt.Columns.Contains(Column) OrElse dt.Rows.Count = 0 Then Return ""
            Return Trim(CStr(If(IsDBNull(dt.Rows(0)(Column)), "", dt.Rows(0)(Column))))
        End Function

        Protected Function FnNum(TableName As String, Column As String) As Double
            Dim d As Double
            Return If(Double.TryParse(FnVal(TableName, Column).Replace(",", ""), d), d, 0)
        End Function

        ''' <summary>A TBLOMTASK row: what the browser does to a control (FnTaskGroupsProp).</summary>
        Protected Sub FnAddTask(CtlId As String, Enable As String, Optional Visible As String = "Y", Optional [ReadOnly] As String = "N", Optional ClearCtl As String = "N")
            Dim dt = dsFlds.Tables("TBLOMTASK")
            If dt.Rows.Count = 1 AndAlso IsDBNull(dt.Rows(0)("CTLID")) Then dt.Rows.Clear()
            Dim dr = dt.NewRow()
            dr("CTLID") = CtlId : dr("ENABLE") = Enable : dr("VISIBLE") = Visible
            dr("READONLY") = [ReadOnly] : dr("ROWHIDE") = "N" : dr("CLEARCTL") = ClearCtl
            dt.Rows.Add(dr)
        End Sub
#End Region

#Region "Storage"
        Private Shared ReadOnly DbColumnCache As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The columns (lower case) and types of a database table.</summary>
        Protected Shared Function FnDbColumns(TableName As String) As Dictionary(Of String, String)
            SyncLock DbColumnCache
                If Not DbColumnCache.ContainsKey(TableName) Then
                    Dim cols As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For Each r As DataRow In Db.Table("SELECT column_name, data_type FROM information_schema.columns WHERE table_name = lower(@p0)", TableName).Rows
                        cols(CStr(r(0))) = CStr(r(1))
                    Next
                    DbColumnCache(TableName) = cols
                End If
                Return DbColumnCache(TableName)
            End SyncLock
        End Function

        Private Function FnKeyValues() As Object()
            Dim header = StoredTables(0)
            Return KeyColumns.Select(Function(k) FnDbValue(header, k, FnRow(header)(k))).ToArray()
        End Function

        Private Function FnKeyWhere(Optional FirstParam As Integer = 0) As String
            Return String.Join(" AND ", KeyColumns.Select(Function(k, i) k & " = @p" & (FirstParam + i)))
        End Function

        ''' <summary>A dataset value as the database column takes it: numbers from text, "" as null for numbers.</summary>
        Private Function FnDbValue(TableName As String, Column As String, Value As Object) As Object
            Dim type As String = Nothing
            FnDbColumns(TableName).TryGetValue(Column, type)
            If Value Is Nothing OrElse IsDBNull(Value) Then Return If(type = "text" OrElse type Is Nothing, CObj(""), DBNull.Value)
            Select Case type
                Case "double precision", "integer", "numeric"
                    Dim d As Double
                    If Not Double.TryParse(CStr(Value).Replace(",", ""), d) Then Return DBNull.Value
                    Return If(type = "integer", CObj(CInt(d)), CObj(d))
                Case Else
                    Return CStr(Value)
            End Select
        End Function

        ''' <summary>The record's status tiers that exist (A, U, F, R).</summary>
        Protected Function FnStatuses() As List(Of String)
            Dim dt = Db.Table("SELECT RecStatus FROM " & StoredTables(0) & " WHERE " & FnKeyWhere(), FnKeyValues())
            Return dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList()
        End Function

        Private Sub FnDeleteTier(Where As String)
            Dim keys = FnKeyValues()
            For Each t In AllTables()
                Db.Exec("DELETE FROM " & t & " WHERE " & FnKeyWhere() & Where, keys)
            Next
        End Sub

        Private Function AllTables() As IEnumerable(Of String)
            Dim grids = Enumerable.Range(0, GridTables.GetLength(0)).Select(Function(i) GridTables(i, 1))
            Return StoredTables.Concat(grids)
        End Function

        ''' <summary>Inserts the dataset's record as the given status.</summary>
        Private Sub FnInsert(Status As String)
            Dim keys = FnKeyValues()
            Dim stamp = New Object() {Status, FnEnt("evUsrId"), Format(Now, Global_asax.DateFormat & " HH:mm:ss")}
            For Each t In StoredTables
                If dsFlds.Tables(t) Is Nothing Then Continue For
                FnInsertRow(t, FnRow(t), keys, stamp, -1)
            Next
            For i = 0 To GridTables.GetLength(0) - 1
                Dim gridDs = FnGridRows(GridTables(i, 0))
                If gridDs.Tables.Count = 0 Then Continue For
                Dim n = 0
                For Each r As DataRow In gridDs.Tables(0).Rows
                    n += 1
                    FnInsertRow(GridTables(i, 1), r, keys, stamp, n)
                Next
            Next
        End Sub

        Private Sub FnInsertRow(TableName As String, Row As DataRow, Keys() As Object, Stamp() As Object, SlNo As Integer)
            Dim dbCols = FnDbColumns(TableName)
            Dim names As New List(Of String)(KeyColumns)
            Dim values As New List(Of Object)(Keys)
            names.AddRange({"RecStatus", "ModifiedBy", "ModifiedDate"})
            values.AddRange(Stamp)
            If SlNo > 0 Then names.Add("SlNo") : values.Add(SlNo)
            For Each c As DataColumn In Row.Table.Columns
                If dbCols.ContainsKey(c.ColumnName) AndAlso Not names.Contains(c.ColumnName, StringComparer.OrdinalIgnoreCase) Then
                    names.Add(c.ColumnName)
                    values.Add(FnDbValue(TableName, c.ColumnName, Row(c)))
                End If
            Next
            Db.Exec("INSERT INTO " & TableName & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", names.Select(Function(x, i) "@p" & i)) & ")", values.ToArray())
        End Sub

        ''' <summary>Fills the dataset from the record of one status; False when there is none.</summary>
        Protected Function FnFetch(Status As String) As Boolean
            Dim keys = FnKeyValues().Concat({Status}).ToArray()
            Dim where = " WHERE " & FnKeyWhere() & " AND RecStatus = @p" & KeyColumns.Length
            Dim header = Db.Table("SELECT * FROM " & StoredTables(0) & where, keys)
            If header.Rows.Count = 0 Then Return False
            For Each t In StoredTables
                If dsFlds.Tables(t) Is Nothing Then Continue For
                Dim dt = If(t = StoredTables(0), header, Db.Table("SELECT * FROM " & t & where, keys))
                If dt.Rows.Count > 0 Then FnCopyRow(dt.Rows(0), FnRow(t))
            Next
            For i = 0 To GridTables.GetLength(0) - 1
                Dim rows = Db.Table("SELECT * FROM " & GridTables(i, 1) & where & " ORDER BY SlNo", keys)
                FnSetGridRows(GridTables(i, 0), rows)
            Next
            Dim h = header.Rows(0)
            FnSetEnt("evRecStatus", CStr(h("RecStatus")))
            FnSetEnt("evModifiedBy", CStr(h("ModifiedBy")))
            FnSetEnt("evModifiedDate", CStr(h("ModifiedDate")))
            Return True
        End Function

        Private Shared Sub FnCopyRow(Source As DataRow, Target As DataRow)
            For Each c As DataColumn In Target.Table.Columns
                If Not Source.Table.Columns.Contains(c.ColumnName) Then Continue For
                Dim v = Source(c.ColumnName)
                If IsDBNull(v) Then
                    Target(c) = DBNull.Value
                ElseIf c.DataType Is GetType(String) Then
                    Target(c) = CStr(v)
                Else
                    Target(c) = Convert.ChangeType(v, c.DataType)
                End If
            Next
        End Sub

        ''' <summary>The rows of a grid as the page posted them (TBLCONTROL.&lt;grid&gt;_GrdXml).</summary>
        Protected Function FnGridRows(Grid As String) As DataSet
            Return New WELNONOFRW.FRW.TTDeveloper.StrManip().FnXMLToDS(FnVal("TBLCONTROL", Grid & "_GrdXml"), "")
        End Function

        Private Sub FnSetGridRows(Grid As String, Rows As DataTable)
            Dim doc As New XmlDocument
            Dim root = doc.AppendChild(doc.CreateElement("ROWS"))
            Dim skip = KeyColumns.Concat({"RecStatus", "ModifiedBy", "ModifiedDate", "SlNo"}).ToList()
            For Each r As DataRow In Rows.Rows
                Dim row = root.AppendChild(doc.CreateElement("ROW"))
                For Each c As DataColumn In Rows.Columns
                    If skip.Contains(c.ColumnName, StringComparer.OrdinalIgnoreCase) Then Continue For
                    Dim name = FnDatasetName(Grid, c.ColumnName)
                    row.AppendChild(doc.CreateElement(name)).InnerText = If(IsDBNull(r(c)), "", CStr(r(c)))
                Next
            Next
            Dim ctl = FnRow("TBLCONTROL")
            If ctl.Table.Columns.Contains(Grid & "_GrdXml") Then ctl(Grid & "_GrdXml") = If(Rows.Rows.Count = 0, "", doc.OuterXml)
            If ctl.Table.Columns.Contains(Grid & "_GridRecCnt") Then ctl(Grid & "_GridRecCnt") = Rows.Rows.Count
        End Sub

        ''' <summary>The column name a grid uses for a database column (the database folds names to lower case).</summary>
        Protected Overridable Function FnDatasetName(Grid As String, DbColumn As String) As String
            Return FnGridColumns(Grid).FirstOrDefault(Function(n) String.Equals(n, DbColumn, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The column names of a grid's rows, in order.</summary>
        Protected Overridable Function FnGridColumns(Grid As String) As String()
            Return New String() {}
        End Function

        ''' <summary>Clears every non-key column of the stored tables and the grids.</summary>
        Protected Sub FnClearRecord()
            For Each t In StoredTables
                If dsFlds.Tables(t) Is Nothing Then Continue For
                Dim r = FnRow(t)
                For Each c As DataColumn In r.Table.Columns
                    If t <> StoredTables(0) OrElse Not KeyColumns.Contains(c.ColumnName, StringComparer.OrdinalIgnoreCase) Then r(c) = DBNull.Value
                Next
            Next
            For i = 0 To GridTables.GetLength(0) - 1
                FnSetGridRows(GridTables(i, 0), New DataTable())
            Next
            FnSetEnt("evRecStatus", "") : FnSetEnt("evModifiedBy", "") : FnSetEnt("evModifiedDate", "") : FnSetEnt("evRecModifiedStatus", "")
        End Sub
#End Region

#Region "Life cycle"
        Public Overridable Function FnInitPage(Xml As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            Return FnReply(True)
        End Function

        ''' <summary>(Some pages pass blnAllowOverride to every call; only FnSetToDB has a use for it.)
        ''' N: an empty record for a key that does not exist; M, V, H: the authorised record; G: the draft; U: the unauthorised record.</summary>
        Public Overridable Function FnFetchFrmDB(Xml As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            Dim tag = FnEnt("evOprtnTag")
            If tag = "N" Then
                Dim typed = dsFlds.Copy()
                Dim msg = FnCheckNew()
                If msg <> "" Then Return FnFail(msg)
                Dim filled = dsFlds.Copy()
                FnClearRecord()
                ' What the check filled in (names of the keys and the like) stays.
                For Each t In StoredTables.Where(Function(x) filled.Tables(x) IsNot Nothing AndAlso filled.Tables(x).Rows.Count > 0)
                    For Each c As DataColumn In filled.Tables(t).Columns
                        Dim v = filled.Tables(t).Rows(0)(c.Ordinal)
                        If typed.Tables(t).Rows.Count = 0 OrElse Not v.Equals(typed.Tables(t).Rows(0)(c.Ordinal)) Then FnRow(t)(c.Ordinal) = v
                    Next
                Next
                Return FnReply(True)
            End If
            Dim status = If(tag = "G", "F", If(tag = "U", "U", "A"))
            If Not FnFetch(status) Then Return FnFail(If(tag = "G", "No draft exists for this record", If(tag = "U", "No unauthorised record exists for this key", "Record does not exist")))
            FnSetEnt("evRecModifiedStatus", If(status = "U" AndAlso FnStatuses().Contains("A"), "Y", "N"))
            FnAfterFetch()
            Return FnReply(True)
        End Function

        ''' <summary>The message that refuses N on the key, "" when it may be added.</summary>
        Protected Overridable Function FnCheckNew() As String
            Return If(FnStatuses().Count > 0, "Record already exists", "")
        End Function

        ''' <summary>A screen's own work after a record is read (computed fields and the like).</summary>
        Protected Overridable Sub FnAfterFetch()
        End Sub

        ''' <summary>A screen's checks before a record is saved; "" when it may be saved.</summary>
        Protected Overridable Function FnValidate() As String
            Return ""
        End Function

        ''' <summary>C (after N, M, G or U): save as unauthorised; F: save as draft; A: authorise; R: reject; E: the screen's execute step.</summary>
        Public Overridable Function FnSetToDB(Xml As String, Optional blnAllowOverride As Object = False, Optional Extra As Object = Nothing) As String()
            FnLoad(Xml)
            Dim tag = FnEnt("evOprtnTag")
            Dim statuses = FnStatuses()
            Select Case Right(tag, 1)
                Case "C"
                    If tag.StartsWith("N") AndAlso (statuses.Contains("A") OrElse statuses.Contains("U")) Then Return FnFail("Record already exists")
                    If tag.StartsWith("M") AndAlso Not statuses.Contains("A") Then Return FnFail("Record does not exist")
                    Dim msg = FnValidate()
                    If msg <> "" Then Return FnFail(msg)
                    FnDeleteTier(" AND RecStatus <> 'A'")
                    FnInsert("U")
                    FnSetEnt("evRecModifiedStatus", If(statuses.Contains("A"), "Y", "N"))
                    Return FnDone("U", "Record saved and waiting for authorisation")
                Case "F"
                    FnDeleteTier(" AND RecStatus = 'F'")
                    FnInsert("F")
                    Return FnDone("F", "Record saved as draft")
                Case "A", "R"
                    If Not statuses.Contains("U") Then Return FnFail("No unauthorised record exists for this key")
                    If tag = "A" Then FnDeleteTier(" AND RecStatus IN ('A', 'R')")
                    Dim keys = FnKeyValues().Concat({tag}).ToArray()
                    For Each t In AllTables()
                        Db.Exec("UPDATE " & t & " SET RecStatus = @p" & KeyColumns.Length & " WHERE " & FnKeyWhere() & " AND RecStatus = 'U'", keys)
                    Next
                    Return FnDone(tag, If(tag = "A", "Record authorised", "Record rejected"))
                Case "P"
                    Return FnPrint(Xml)
                Case Else
                    Return FnExecute()
            End Select
        End Function

        ''' <summary>P: the authorised record, as V reads it (the stored tables and the grids' rows), handed to the report viewer;
        ''' the page keeps what it shows and opens TBLCONTROLDEF.URL.</summary>
        Private Function FnPrint(Xml As String) As String()
            If Not FnFetch("A") Then Return FnFail("Record does not exist")
            FnAfterFetch()
            Dim report As New DataSet
            For Each t In StoredTables
                If dsFlds.Tables(t) IsNot Nothing Then report.Tables.Add(dsFlds.Tables(t).Copy())
            Next
            For Each c As DataColumn In dsFlds.Tables("TBLCONTROL").Columns
                If Not c.ColumnName.EndsWith("_GrdXml") Then Continue For
                Dim rows = FnGridRows(c.ColumnName.Replace("_GrdXml", ""))
                If rows.Tables.Count = 0 Then Continue For
                rows.Tables(0).TableName = c.ColumnName.Replace("_GrdXml", "")
                report.Tables.Add(rows.Tables(0).Copy())
            Next
            Dim title = CStr(If(Db.Scalar("SELECT MenuName FROM SAM_tMenu WHERE MId = @p0", FnEnt("evMnuId")), FnEnt("evScrId")))
            Dim url = TReportsExt.ReportViewer.FnAddReport(title, report)
            FnLoad(Xml)
            FnRow("TBLCONTROLDEF")("URL") = url
            StrErrMsg = objXmlMsg.FuncAppendMessage(StrErrMsg, "", "PROCESS", "Report opened")
            Return FnReply(True)
        End Function

        ''' <summary>A screen's execute step (E); nothing to do by default.</summary>
        Protected Overridable Function FnExecute() As String()
            Return FnDone(FnEnt("evRecStatus"), "Done")
        End Function

        Protected Function FnDone(Status As String, Message As String) As String()
            FnSetEnt("evRecStatus", Status)
            FnSetEnt("evModifiedBy", FnEnt("evUsrId"))
            FnSetEnt("evModifiedDate", Format(Now, Global_asax.DateFormat))
            StrErrMsg = objXmlMsg.FuncAppendMessage(StrErrMsg, "", "PROCESS", Message)
            Return FnReply(True)
        End Function

        ''' <summary>D: deletes every version of the record.</summary>
        Public Overridable Function FnDeleteFrmDB(Xml As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            If FnStatuses().Count = 0 Then Return FnFail("Record does not exist")
            FnDeleteTier("")
            FnClearRecord()
            Return FnDone("", "Record deleted")
        End Function

        ''' <summary>A control's event on the screen; the screen's rules answer through the dataset, TBLOMTASK and evTaskName.</summary>
        Public Overridable Function FnCallFrmUIEvent(Xml As String, CtlName As String, EventName As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            Return FnReply(True)
        End Function

        ''' <summary>The items of a list (text, value) for a purpose: CY the currencies, the others from SAM_tListItem.</summary>
        Public Overridable Function FnRtnListItem(Purpose As String, Xml As String) As String
            If UCase(Purpose) = "CY" Then Return FnListXml(Db.Table("SELECT CyName, CyId FROM SAM_tCurrency ORDER BY CyId"))
            Return FnListXml(Db.Table("SELECT ItemText, ItemValue FROM SAM_tListItem WHERE UPPER(Purpose) = UPPER(@p0) ORDER BY SlNo", Purpose))
        End Function

        Protected Function FnListXml(Items As DataTable) As String
            Dim ds As New DataSet("LIST")
            Items.TableName = "ITEM"
            ds.Tables.Add(Items.Copy())
            Return ds.GetXml()
        End Function
#End Region
    End Class
End Namespace

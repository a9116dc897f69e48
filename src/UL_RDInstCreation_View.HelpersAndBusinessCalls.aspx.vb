' Handles one deposit account screen: it fills list controls from backend lookups, runs business
' calls, and passes key fields between screens through session state. The shared dataset dsFlds is
' built by FnInitDataset with one empty row per table. Each business call then runs
' FnAssignToDataset, stamps evDateTime, and serializes ColnEntVar and dsFlds to XML for objOMan.
' It loads element 1 of the reply back into the same state, calls FnExecuteTask(False) and returns
' element 0 as the message. ProcAsgnKeyFldValToSes and ProcRetKeyFldValFrmSes share one
' separator-delimited layout, so a change to its order must be made in both.
Imports OM_DEPOSITS
Imports System.Data
Imports System.Math
Imports WELNONOFRW
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Rebuilds a CheckBoxList from the lookup that objOMan.FnRtnListItem returns for strPurpose.
    ''' The values checked before the rebuild are kept and checked again afterwards. When the reply
    ''' has no table or no rows, the list is not cleared and its old items stay as they were.
    ''' </summary>
    Private Function FnFillChkList(ByVal ctrlName As Web.UI.WebControls.CheckBoxList, _
                               ByVal strPurpose As String, ByVal HdnCtrl As System.Web.UI.HtmlControls.HtmlInputHidden)
        Try
            Dim SelValues As String = ""
            ' Checked values are read before Items.Clear below, because clearing would lose them;
            ' they come back as one "|"-joined string.
            SelValues = FnGetFromChkLst(ctrlName)
            Dim dsListItem As DataSet
            Dim Row As DataRow
            Dim intV As Integer
            Dim intRCnt As Integer
            ' The stamp goes into the field collection before serializing, so the request carries
            ' the time of this call: the date in Global_asax.DateFormat, two spaces, then the time
            ' of day.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' The request XML is built from the current ColnEntVar and dsFlds, so whatever the
            ' dataset holds now travels with strPurpose; the reply XML is parsed into a DataSet.
            dsListItem = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If dsListItem.Tables.Count > 0 Then
                With dsListItem.Tables(0)
                    If .Rows.Count > 0 Then
                        ctrlName.Items.Clear()
                        intRCnt = .Rows.Count - 1
                        For intV = 0 To intRCnt
                            ' With two or more columns, column 0 is the text and column 1 the
                            ' value; with one column it serves as both. For example, a row
                            ' ("Savings","S") gives text Savings and value S, and a row
                            ' ("Savings") gives Savings for both. A DBNull cell makes CStr throw.
                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New ListItem(CStr(.Rows(intV)(0)), CStr(.Rows(intV)(1))))
                            Else
                                ctrlName.Items.Add(New ListItem(CStr(.Rows(intV)(0)), CStr(.Rows(intV)(0))))
                            End If
                        Next
                    End If
                End With
            End If
            ' Nothing is restored when no box was checked before the rebuild; otherwise
            ' FnSetToChkLst reapplies the saved values together with HdnCtrl.
            If Not SelValues = "" Then
                FnSetToChkLst(ctrlName, SelValues, HdnCtrl)
            End If
        Catch ex As Exception
            ' Throw with no argument rethrows the same exception with its stack trace; every
            ' handler in this class does only this, so failures reach the caller unchanged.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Takes an XML string, parses it with objTdll.FnXMLToDS, and sets every column of the first
    ''' table to element mapping before serializing again. Columns read as attributes therefore come
    ''' back as child elements. GetXml is called on the table's owning DataSet, so all of its tables
    ''' are written, but only the first table is remapped. Blank or all-space input returns an empty
    ''' string.
    ''' </summary>
    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        Try
            Dim TempDs As DataSet
            Dim column As DataColumn
            If Not Trim(HdnCtlName) = "" Then
                TempDs = New DataSet
                TempDs = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each column In TempDs.Tables(0).Columns
                    column.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = TempDs.Tables(0).DataSet.GetXml()
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Writting a common Function to fill a Dropdownlist from Database.
    Private Function FnFillcombo(ByVal ctrlName As WebControls.DropDownList, _
                               ByVal strPurpose As String)
        ' Rebuilds a DropDownList from the lookup for strPurpose with a leading "<Select>" entry,
        ' and keeps the earlier selection when its value is still in the new list.
        Try

            Dim dsListItem As DataSet
            Dim strselvalue, strselname As String
            Dim Row As DataRow
            Dim intV As Integer
            Dim intRCnt As Integer
            Dim strfullvalue As String = "<Select>"
            strselvalue = ""
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsListItem = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

            ' The selected value is read before Items.Clear, which would discard it; with no
            ' selection strselvalue stays "".
            If Not IsNothing(ctrlName.SelectedItem) Then
                strfullvalue = ctrlName.SelectedItem.Text
                strselvalue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ' The placeholder, with an empty value, is added first after every clear, so the list
            ' keeps at least this item even when the lookup returns no rows. Unlike FnFillChkList,
            ' the old items are dropped even when nothing comes back.
            ctrlName.Items.Add(New WebControls.ListItem("<Select>", ""))
            If dsListItem.Tables.Count > 0 Then
                With dsListItem.Tables(0)
                    If .Rows.Count > 0 Then
                        intRCnt = .Rows.Count - 1
                        For intV = 0 To intRCnt

                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New WebControls.ListItem(CStr(.Rows(intV)(0)), CStr(.Rows(intV)(1))))
                            Else
                                ctrlName.Items.Add(New WebControls.ListItem(CStr(.Rows(intV)(0)), CStr(.Rows(intV)(0))))
                            End If
                        Next

                    End If
                End With
            End If
            ' The saved value passes through FnChkDBNull before the lookup. FindByValue returns
            ' Nothing when no item has that value, and then no item is marked selected here.
            Dim selItem As WebControls.ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strselvalue, "String"))
            If Not IsNothing(selItem) Then
                selItem.Selected = True
            End If


        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Does the same steps as FnChangeAttribute: blank input gives "", otherwise the first table's
    ''' columns are set to element mapping and the whole parsed dataset is written back as XML.
    ''' </summary>
    Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String
        Try

            Dim TempDs As DataSet
            Dim column As DataColumn
            If Not Trim(HdnCtlName) = "" Then
                TempDs = New DataSet
                TempDs = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each column In TempDs.Tables(0).Columns
                    column.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = TempDs.Tables(0).DataSet.GetXml()
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Joins the values of checked items with "|" in list order. For example, items A, B, C with A
    ''' and C checked give "A|C", and none checked gives "".
    ''' </summary>
    Public Function FnGetFromChkLst(ByVal ChkLstCtrl As WebControls.CheckBoxList) As String
        Try


            Dim intL As Integer
            Dim intm As Integer
            Dim strSelected As String = ""
            intL = ChkLstCtrl.Items.Count - 1
            For intm = 0 To intL
                If ChkLstCtrl.Items(intm).Selected = True Then
                    ' The test uses the trimmed running string, so a first checked value that is
                    ' blank or only spaces is replaced by the next one instead of kept: " " then
                    ' "B" gives "B". Each append also trims the text gathered so far, but not the
                    ' value being added.
                    If Trim(strSelected) = "" Then
                        strSelected = ChkLstCtrl.Items(intm).Value 'If No DefaultvalueField is correlated Value
                    Else
                        strSelected = Trim(strSelected) & "|" & ChkLstCtrl.Items(intm).Value
                    End If
                End If
            Next
            Return strSelected
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reads the key string that ProcAsgnKeyFldValToSes builds. It fills the branch, product and
    ''' account controls from the parts that exist, then sets the toolbar from the action part. For
    ''' example, scr&lt;sep&gt;E&lt;sep&gt;C&lt;sep&gt;001&lt;sep&gt;RD&lt;sep&gt;123 sets 001, RD
    ''' and 123, stores "C" in ToolTxt and sets up the toolbar as "M".
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)

        Try
            Dim ArySession(), StrOprnTag As String
            Dim intI, intCnt As Integer
            ' The layout matches what ProcAsgnKeyFldValToSes writes: 0 screen ID, 1 "E", 2
            ' parent toolbar action, 3 BrID, 4 PrdID, 5 AcctID.
            ArySession = Split(KeyWords, StrSeperator)
            intCnt = ArySession.Length - 1
            ' Running from 3 to the last index reads only parts that exist. A string with four
            ' parts sets TXTBrID alone and leaves the other two controls as they were, and parts
            ' after index 5 are ignored.
            For intI = 3 To intCnt  'Index of the Session variable: Starts from 3.
                Select Case intI
                    Case 3   'Index of Session variable: Starts from 3.
                        TXTBrID.Text = ArySession(3)
                    Case 4
                        LBLPrdID.Text = ArySession(4)
                    Case 5
                        TXTAcctID.Text = ArySession(5)
                End Select
            Next
            If ArySession.Length > 2 Then
                StrOprnTag = ArySession(2)
                Select Case StrOprnTag
                    ' "C" is kept in ToolTxt as it is, while the toolbar is set up as "M"; the
                    ' empty action is the one case that is turned into "Z" for both.
                    Case "C"
                        ToolTxt.Value = ArySession(2) 'FnUnAuth manipulation 
                        FnToolbarActions("M", True)   'Setting the Toolbar buttons
                    Case ""
                        ToolTxt.Value = "Z" 'FnUnAuth manipulation 
                        FnToolbarActions("Z", True)   'Setting the Toolbar buttons
                    Case Else

                        ToolTxt.Value = ArySession(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts in KeyWords, the page falls back to "Z" and the toolbar is not
                ' set up.
                ToolTxt.Value = "Z"
                Return Nothing
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Publishes the branch, product, account and account type to session for the next screen, plus
    ''' ParentPgAction as the first letter of the operation tag. A tag starting with "G" is sent as
    ''' "N": "GX" gives "N" and "MA" gives "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            Session.Item("BrID") = TXTBrID.Text
            Session.Item("PrdID") = LBLPrdID.Text
            Session.Item("AcctID") = TXTAcctID.Text
            Session.Item("AccType") = CBOAccType.SelectedItem.Value
            ' The ViewState tag, when present, overrides the evOprtnTag value in the field
            ' collection; when it is missing the evOprtnTag branch below is used.
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session.Item("ParentPgAction") = "N"
                Else
                    Session.Item("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session.Item("ParentPgAction") = "N"
                Else
                    Session.Item("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Does the return trip of FnAsgnSessionVar: the parent action saved in session goes into
    ''' ToolTxt and evOprtnTag, and then FnAssignToDataset runs.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            ToolTxt.Value = Session("ParentPgAction")
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)

            ' This runs after evOprtnTag is set, so it sees the restored action instead of the
            ' earlier one.
            FnAssignToDataset()
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Saves a Page
    ''' </summary>
    ''' <returns>a String of Error message for Web Service Response</returns>
    Public Function FnSaveValues()

        ' Sends the page to objOMan.FnSetToDB with blnAllowOverride. The reply array's element 0
        ' is the message returned to the caller, and element 1 is XML loaded back into ColnEntVar,
        ' dsFlds, StrRtnErrMsg and StrDetXmlSchema.
        Try


            ' FnAssignToDataset runs first so that whatever it puts into dsFlds is part of the XML
            ' built below.
            FnAssignToDataset()

            Dim errMessage As String()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            errMessage = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Loading element 1 updates the page state in place, so the steps below work on what
            ' the server sent back.
            objXmlMsg.FuncGetXMLString(errMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = errMessage(0)
            ' FnExecuteTask runs only after the reply is loaded, so it acts on the returned state.
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Fetches a Page
    ''' </summary>
    ''' <returns>a String of Error message for Web Service Response</returns>
    Public Function FnRetValues() As String

        ' Follows the same steps as FnSaveValues but calls FnFetchFrmDB with the string "false" in
        ' place of blnAllowOverride, and returns element 0 of the reply.
        Try


            FnAssignToDataset()

            Dim strRtnVal As String
            Dim errMessage As String()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            errMessage = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), "false")
            objXmlMsg.FuncGetXMLString(errMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = errMessage(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw

        End Try

    End Function
    ''' <summary>
    ''' Gets the UnAuthorised
    ''' </summary>
    ''' <returns>a String of Error message for Web Service Response</returns>
    Public Function FnGetUnauthorised() As String

        ' The call and its arguments match FnRetValues exactly, so the request differs only in
        ' what ColnEntVar and dsFlds hold when this is called.
        Try

            FnAssignToDataset()

            Dim strRtnVal As String
            Dim errMessage As String()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            errMessage = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), "false")
            objXmlMsg.FuncGetXMLString(errMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = errMessage(0)
            FnExecuteTask(False)

        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Gets the history 
    ''' </summary>
    ''' <returns>a String of Error message for Web Service Response</returns>
    Public Function FnGetHistoryValues() As String

        ' Same fetch sequence and arguments as FnRetValues; the result again depends only on the
        ' current ColnEntVar and dsFlds.
        Try

            FnAssignToDataset()

            Dim strRtnVal As String
            Dim errMessage As String()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            errMessage = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), "false")
            objXmlMsg.FuncGetXMLString(errMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = errMessage(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' GEts the pending tasks
    ''' </summary>
    ''' <returns>a String of Error message for Web Service Response</returns>
    Public Function FnGetDraftValues() As String

        ' Same fetch sequence as FnRetValues; element 1 of the reply replaces the page state
        ' before FnExecuteTask(False).
        Try

            FnAssignToDataset()
            Dim errMessage As String()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            errMessage = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), "false")
            objXmlMsg.FuncGetXMLString(errMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = errMessage(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Deletes a Page
    ''' </summary>
    ''' <returns>a String of Error message for Web Service Response</returns>
    Public Function FnDeleteValues() As String

        ' Sends the page to objOMan.FnDeleteFrmDB with "false" and handles the reply as the fetch
        ' methods do: element 1 is loaded back, and element 0 is returned.
        Try

            FnAssignToDataset()
            Dim strRtnVal As String
            Dim errMessage As String()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            errMessage = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), "false")
            objXmlMsg.FuncGetXMLString(errMessage(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = errMessage(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try


    End Function

    ''' <summary>
    ''' Saves the key fields under the session key made of the screen ID and "CALLED". The screen ID
    ''' is taken from part 2 of the page query string value by FnRetPageHdnVal.
    ''' </summary>
    Public Function ProcAsgnKeyFldValToSes()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' The append order fixes the indexes that ProcRetKeyFldValFrmSes reads. Any reordering
            ' must be matched there. For example, the result is
            ' screenID<sep>E<sep>action<sep>BrID<sep>PrdID<sep>AcctID.
            Session(strScrID & "CALLED") = strScrID & StrSeperator
            ' The literal "E" fills slot 1; ProcRetKeyFldValFrmSes never reads that slot.
            Session(strScrID & "CALLED") += "E" & StrSeperator
            ' The action is read from the session key made of the screen ID and "PrntTlBarAXN", so
            ' it must be set before this runs for slot 2 to carry it.
            Session(strScrID & "CALLED") += Session(strScrID & "PrntTlBarAXN") + StrSeperator
            Session(strScrID & "CALLED") += TXTBrID.Text & StrSeperator
            Session(strScrID & "CALLED") += LBLPrdID.Text & StrSeperator
            Session(strScrID & "CALLED") += TXTAcctID.Text

        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Replaces dsFlds with a new DataSet named DETAIL that holds ten tables, each with exactly one
    ''' empty row. Any earlier contents are discarded, so a call after data entry loses those
    ''' values.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim rCurrRow As DataRow
            Dim rColDict As DataColumnCollection
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("DEP_tDepAcctMst")
            ' The row is added before its columns; columns added later extend the existing row,
            ' and its cells start as DBNull.
            rCurrRow = dsFlds.Tables("DEP_tDepAcctMst").NewRow
            dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("DEP_tDepAcctMst").Columns
            With rColDict
            .Add("DBrID",System.Type.GetType("System.String"))
            .Add("BrID",System.Type.GetType("System.String"))
            .Add("DPrdID",System.Type.GetType("System.String"))
            .Add("PrdID",System.Type.GetType("System.String"))
            .Add("AcctID",System.Type.GetType("System.String"))
            .Add("AltID",System.Type.GetType("System.String"))
            .Add("AccType",System.Type.GetType("System.String"))
            .Add("DAcctBrID",System.Type.GetType("System.String"))
            .Add("AcctBrID",System.Type.GetType("System.String"))
            .Add("CusID",System.Type.GetType("System.String"))
            .Add("ApplntLName",System.Type.GetType("System.String"))
            .Add("AcctLvlAddr",System.Type.GetType("System.String"))
            .Add("SplAcctType",System.Type.GetType("System.String"))
            .Add("Remarks",System.Type.GetType("System.String"))
            .Add("NoofAllowPersn",System.Type.GetType("System.String"))
            .Add("DepDt",System.Type.GetType("System.String"))
            .Add("DepEffDt",System.Type.GetType("System.String"))
            .Add("AcctCyID",System.Type.GetType("System.String"))
            .Add("InstallAmt",System.Type.GetType("System.String"))
            .Add("PerdMnth",System.Type.GetType("System.String"))
            .Add("DepAmt",System.Type.GetType("System.String"))
            .Add("DDCNo",System.Type.GetType("System.String"))
            .Add("AreaCd",System.Type.GetType("System.String"))
            .Add("PrdSplRateID",System.Type.GetType("System.String"))
            .Add("IntDev",System.Type.GetType("System.String"))
            .Add("IntDevPerc",System.Type.GetType("System.String"))
            .Add("MatDt",System.Type.GetType("System.String"))
            .Add("MatAmt",System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("CUS_tCusMst")
            rCurrRow = dsFlds.Tables("CUS_tCusMst").NewRow
            dsFlds.Tables("CUS_tCusMst").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("CUS_tCusMst").Columns
            With rColDict
            ' DOB, GuardID, Title and Initial columns carry their table name as a suffix, so every
            ' column name in the dataset is distinct across tables.
            .Add("DOB_CUS_tCusMst",System.Type.GetType("System.String"))
            .Add("PanNo",System.Type.GetType("System.String"))
            .Add("MemLName",System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROL")
            rCurrRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("TBLCONTROL").Columns
            With rColDict
            .Add("ApplnAddr",System.Type.GetType("System.String"))
            .Add("param",System.Type.GetType("System.String"))
            .Add("ROI",System.Type.GetType("System.String"))
            .Add("OprtnBranch",System.Type.GetType("System.String"))
            .Add("HDNAddr",System.Type.GetType("System.String"))
            .Add("HdnNom",System.Type.GetType("System.String"))
            .Add("MnuID",System.Type.GetType("System.String"))
            .Add("ScrMVal",System.Type.GetType("System.String"))
            .Add("NominDtls_GrdXml",System.Type.GetType("System.String"))
            .Add("NominDtls_TotXml",System.Type.GetType("System.String"))
            .Add("NominDtls_DelRows",System.Type.GetType("System.String"))
            ' NominDtls_GridRecCnt is the one Int32 column; all the others are strings, so numbers
            ' and dates are held as text.
            .Add("NominDtls_GridRecCnt",System.Type.GetType("System.Int32"))
            .Add("IfExists",System.Type.GetType("System.String"))
            .Add("NomAddrs",System.Type.GetType("System.String"))
            .Add("intparam",System.Type.GetType("System.String"))
            .Add("RateofInt",System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("DEP_tAcctGuardLnk")
            rCurrRow = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow
            dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("DEP_tAcctGuardLnk").Columns
            With rColDict
            .Add("DGuardBrID",System.Type.GetType("System.String"))
            .Add("GuardBrID",System.Type.GetType("System.String"))
            .Add("GuardID_DEP_tAcctGuardLnk",System.Type.GetType("System.String"))
            .Add("GuardnReln",System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("DEP_tApplntNomneeDetl")
            rCurrRow = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow
            dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("DEP_tApplntNomneeDetl").Columns
            With rColDict
            .Add("DNomin_BrID",System.Type.GetType("System.String"))
            .Add("Nomin_BrID",System.Type.GetType("System.String"))
            .Add("NominID",System.Type.GetType("System.String"))
            .Add("Title_DEP_tApplntNomneeDetl",System.Type.GetType("System.String"))
            .Add("Initial_DEP_tApplntNomneeDetl",System.Type.GetType("System.String"))
            .Add("ApplnLName",System.Type.GetType("System.String"))
            .Add("IsMinor",System.Type.GetType("System.String"))
            .Add("DOB_DEP_tApplntNomneeDetl",System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("DEP_tAcctNominLnk")
            rCurrRow = dsFlds.Tables("DEP_tAcctNominLnk").NewRow
            dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("DEP_tAcctNominLnk").Columns
            With rColDict
            .Add("NominReln",System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("DEP_tNominGuardnLnk")
            rCurrRow = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow
            dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("DEP_tNominGuardnLnk").Columns
            With rColDict
            .Add("DGuardBr_ID",System.Type.GetType("System.String"))
            .Add("GuardBr_ID",System.Type.GetType("System.String"))
            .Add("GuardID_DEP_tNominGuardnLnk",System.Type.GetType("System.String"))
            .Add("RelnID",System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("Dep_tAcctCharges")
            rCurrRow = dsFlds.Tables("Dep_tAcctCharges").NewRow
            dsFlds.Tables("Dep_tAcctCharges").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("Dep_tAcctCharges").Columns
            With rColDict
            .Add("ChargeID",System.Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROLDEF")
            rCurrRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(rCurrRow)
            rColDict = dsFlds.Tables("TBLCONTROLDEF").Columns
            With rColDict
            .Add("HDU_PK_ID",System.Type.GetType("System.String"))
            End With

            ' TBLOMTASK gets the same single empty row as the other tables, with its columns added
            ' after it.
            dsFlds.Tables.Add("TBLOMTASK")
            rCurrRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(rCurrRow)

            rColDict = dsFlds.Tables("TBLOMTASK").Columns
            With rColDict
                .Add("CTLID",System.Type.GetType("System.String"))
                .Add("ENABLE",System.Type.GetType("System.String"))
                .Add("VISIBLE",System.Type.GetType("System.String"))
                .Add("READONLY",System.Type.GetType("System.String"))
                .Add("ROWHIDE",System.Type.GetType("System.String"))
                .Add("CLEARCTL",System.Type.GetType("System.String"))
                .Add("FOCUSTOCTRL",System.Type.GetType("System.String"))
                End With


        Catch ex As Exception
            Throw
        End Try
    End Function

End Class

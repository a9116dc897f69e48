' Supports a data-entry page in four ways: it keeps four screen parameters in a pipe-separated
' hidden field, loads dropdowns and checkbox lists from list data fetched through
' objOMan.FnRtnListItem while keeping the user's choices, and turns a task table into client
' script calls. Several helpers share page state: slot 2 of HdnPageQryStrVal prefixes the session
' keys, and ViewState holds IsChildPage, FocusToCtrl, OMTaskGroup and DynTlBar between postbacks.
' FnInitScrSessions has to run before FnGetItAction, which reads the screen ID it stores.
' ProcRetKeyFldValFrmSes splits key words saved in session into field values and a toolbar action.
Imports System
Imports System.EventArgs
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Data
Imports Tfiles = System.IO
Imports System.Web.HttpServerUtility
Imports TTDBCommon
Imports System.Math
Imports TTBSObjects
Imports TTClassBS
Imports TTMiddleTier
Imports TTUserManagerObjects
Imports TTCommonTasks
Imports TTSessionObjects
Imports TTPageGeneratorBS
Imports TTXmlMessage
Imports TTExceptionMngr
Imports OMEX_System.Services
Imports TTUtilities
Imports OMDepositsBS
Imports OMDeposits
Imports DepositsExceptions
Imports TTTextManager
Imports AppConfiguration


Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

#End Region

#Region "Page Events"
    'Procedure to Initialise the Screen and SessionsVariables
    Private Function FnInitScrSessions()

        ' Builds HdnPageQryStrVal as MID|SCR|MPT|ACR. Each slot takes the query string value when
        ' it is not empty, else the same slot of the previous hidden value, so a postback whose
        ' URL lacks a parameter keeps it. An absent parameter returns Nothing, which VB treats as
        ' equal to "", so it falls back too.
        Try
            ' The old value is copied first because HdnPageQryStrVal.Value is rewritten piece by
            ' piece below, and the fallbacks must read the value from before this call.
            Dim StrTempPageQryStrVal As String = HdnPageQryStrVal.Value

            If Not (Request.QueryString("MID") = "") Then
                HdnPageQryStrVal.Value = (Request.QueryString("MID")) & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrTempPageQryStrVal, 1) & "|"
            End If

            If Not (Request.QueryString("SCR") = "") Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & (Request.QueryString("SCR")) & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrTempPageQryStrVal, 2) & "|"
            End If

            If Not (Request.QueryString("MPT") = "") Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & (Request.QueryString("MPT")) & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrTempPageQryStrVal, 3) & "|"
            End If

            'Screen ID_Account Class 
            If Not (Request.QueryString("ACR") = "") Then
                ' No pipe follows the fourth slot, so the field always has four parts.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & (Request.QueryString("ACR"))
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrTempPageQryStrVal, 4)
            End If

            ' HdnStrTag is overwritten only when the fourth slot is non-empty; otherwise it keeps
            ' its earlier value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If

        Catch
            Throw
        End Try
    End Function

    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        Try
            ' Ctrl is late bound, so any control with a Checked property works; the result is the
            ' "Y"/"N" flag that FnSetBlnValue reads back.
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only an exact "Y" checks the control; "y", "", Nothing or any other text unchecks
            ' it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try

    End Function

    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            ' The type name is trimmed and compared case-insensitively, so " int32 " matches. For
            ' other type names the value goes on unchanged.
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select
            ' CrLf pairs are removed first, then stray CR and LF, so "a" & vbCrLf & "b" becomes
            ' "ab". A DBNull passed with Int32 becomes 0 and returns as "0".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")

            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''Procedure to verify weather there is a calling (Parent) screen
    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD means not a child page. "YES" and "NO" set the flag, and any other
            ' value leaves IsChildPage as it was before it is stored.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString("CHILD") = "YES" Then
                    IsChildPage = True
                ElseIf Request.QueryString("CHILD") = "NO" Then
                    IsChildPage = False
                End If
            End If
            ' Kept in ViewState so later postbacks, whose URLs may lack CHILD, can read it.
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    ''Procedure to Get the ItemAction to be performed
    Private Function FnGetItAction()
        Try
            ' Session keys are prefixed with the screen ID from slot 2, which FnInitScrSessions
            ' must already have filled. Both the PrntTlBarAXN and CALLED entries must exist: the
            ' action goes to evOprtnTag, then the CALLED key words fill the key fields and run a
            ' toolbar action.
            Dim StrScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(StrScrID & "PrntTlBarAXN") Is Nothing) Then
                If Not (Session(StrScrID & "CALLED") Is Nothing) Then
                    FnChangeColValues("evOprtnTag", Session(StrScrID & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrScrID & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function


#End Region

#Region "Procedures which are declared here"
    'METHODS FOR OM START..............

    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        ' Each TBLOMTASK row with a CTLID adds one line
        ' FnTaskGroupsProp('ctl','enable','visible','readonly','rowhide','clearctl'). The flag
        ' values are lowercased and the control name keeps its case. A row with CTLID TXTA, flags
        ' Y,Y,N,N and an empty CLEARCTL gives FnTaskGroupsProp('TXTA','y','y','n','n','').
        Try
            Dim iRw As Integer
            ' Starts as Nothing. With no qualifying rows the function returns Nothing, which the
            ' caller's <> "" test treats as empty.
            Dim StrTaskScript As String
            For iRw = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count() - 1
                Dim drFlds As DataRow
                drFlds = dsFlds.Tables("TBLOMTASK").Rows(iRw)
                Dim CtrlName As String = ""
                CtrlName = Trim(FnChkDBNull(drFlds.Item("CTLID"), "String"))
                Dim TaskEnable As String = LCase(Trim(FnChkDBNull(drFlds.Item("ENABLE"), "String")))
                Dim TaskVisible As String = LCase(Trim(FnChkDBNull(drFlds.Item("VISIBLE"), "String")))
                Dim TaskReadonly As String = LCase(Trim(FnChkDBNull(drFlds.Item("READONLY"), "String")))
                Dim TaskRowHide As String = LCase(Trim(FnChkDBNull(drFlds.Item("ROWHIDE"), "String")))
                Dim StrClearCtls As String = LCase(Trim(FnChkDBNull(drFlds.Item("CLEARCTL"), "String")))
                Dim FocusToCtrl As String = Trim(FnChkDBNull(drFlds.Item("FOCUSTOCTRL"), "String"))


                If Not (CtrlName = "") Then
                    StrTaskScript = StrTaskScript & "FnTaskGroupsProp('" & CtrlName & "','" & TaskEnable & "','" & TaskVisible & "','" & TaskReadonly & "','" & TaskRowHide & "','" & StrClearCtls & "')" & vbCrLf
                    ' When several rows name a focus control, the last one wins. Rows with no
                    ' CTLID never set focus.
                    If Not (FocusToCtrl = "") Then
                        ViewState("FocusToCtrl") = FocusToCtrl
                    End If
                End If
                drFlds = Nothing
            Next
            Return StrTaskScript
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim OMTaskGroup As String = ""
            OMTaskGroup = FnOMTaskGroupsProp(dsFlds)
            ' Both branches store the script in ViewState. The second argument to
            ' ProcRegStartOMTask tells it whether the "OMTask" startup script is already
            ' registered in this request.
            If OMTaskGroup <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = OMTaskGroup
                    ProcRegStartOMTask(OMTaskGroup, False)
                Else
                    ViewState("OMTaskGroup") = OMTaskGroup
                    ProcRegStartOMTask(OMTaskGroup, True)
                End If

                ' An unset key gives Nothing, so no focus is set. A value stored on an earlier
                ' request stays in ViewState and is applied again.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim bAssigned As Boolean
        Dim XmlnodeS As XmlNodeList
        Dim xmlnode As XmlNode
        Dim StrXPath As String
        Try
            bAssigned = False
            ' VB treats Nothing and "" as equal, so both skip the lookup and the passed caption is
            ' returned.
            If Not (ResValue = Nothing) Then
                ' StrName is placed inside single quotes in the XPath, so the query finds the
                ' Table element whose PageCtlName equals the name.
                StrXPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                xmlnode = xmlDoc.SelectSingleNode(StrXPath)
                If Not IsNothing(xmlnode) Then
                    ' The caption is a sibling of PageCtlName under the same Table. Only the first
                    ' PageCtlCaption is changed, and xmlDoc is edited in place.
                    XmlnodeS = xmlnode.ParentNode.SelectNodes("PageCtlCaption")
                    If XmlnodeS.Count > 0 Then
                        XmlnodeS.Item(0).InnerText = ResValue
                        bAssigned = True
                    End If
                End If
            End If

            If bAssigned Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try

    End Function

    Private Function FnAssgnSessValFrmOM()
        Dim i As Integer
        Dim j As Integer
        Try
            ' evOMSessionValue holds key|value pairs separated by commas. "A|1,,B|2" sets
            ' Session("A") to "1" and Session("B") to "2", and the empty entry is skipped.
            If Not FnRtnColValue("evOMSessionValue") = "" Then
                Dim arrSplit() As String
                Dim IntCount As Integer
                arrSplit = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                IntCount = arrSplit.Length() - 1
                For j = 0 To IntCount
                    If Not (arrSplit(j) = "") Then
                        Dim arrSpt_sub(2) As String
                        ' The array from Split replaces the one declared above. A non-empty entry
                        ' must contain a pipe, since element 1 is read; entries with an empty key
                        ' are skipped.
                        arrSpt_sub = FnSplit(arrSplit(j), "|")
                        If Not (arrSpt_sub(0) = "") Then
                            Session(arrSpt_sub(0)) = arrSpt_sub(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            ' Split on an empty string gives one empty element, not an empty array.
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            ' Maps a control ID to the list code passed to FnRtnListItem. The charge checkbox list
            ' also takes HDNHdnCharge, which mirrors its selection; any other ID does nothing.
            Select Case CtlID
                Case "CBOAccType"
                    FnFillcombo(CBOAccType, "AcctTyp")
                Case "CBOSplAcctType"
                    FnFillcombo(CBOSplAcctType, "SPLACTYPE")
                Case "CBOTitle_DEP_tApplntNomneeDetl"
                    FnFillcombo(CBOTitle_DEP_tApplntNomneeDetl, "Title")
                Case "CBOAcctCyID"
                    FnFillcombo(CBOAcctCyID, "CurrID")
                Case "CBOSettlemntPur"
                    FnFillcombo(CBOSettlemntPur, "SETLPUR")
                Case "CBOAcctStatmnt"
                    FnFillcombo(CBOAcctStatmnt, "ACCST")
                Case "CBODeliveryMode"
                    FnFillcombo(CBODeliveryMode, "DLMOD")
                Case "CBOPrdSplRateID"
                    FnFillcombo(CBOPrdSplRateID, "SplRt")
                Case "CKLChargeID"
                    FnFillChkList(CKLChargeID, "pchrge", HDNHdnCharge)
                Case "CBOIntDev"
                    FnFillcombo(CBOIntDev, "IntDv")


            End Select
        Catch
            Throw
        End Try
    End Function

    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Dim arrDynTlBr() As String
        Dim arrViewDynTlBr() As String
        Try
            ' HdnDynTlBrChange holds a "#"-separated value whose first part is a toolbar action.
            ' Normally, a value whose action differs from ToolTxt is moved into ViewState and the
            ' field is cleared. On the error path it is put back only when its action equals
            ' ToolTxt again. For example, "M#x" with ToolTxt "A" is parked, then restored when an
            ' error occurs with ToolTxt "M".
            If IsFrmErrMsg = False Then
                If Not (HdnDynTlBrChange.Value = "") Then
                    arrDynTlBr = Split(HdnDynTlBrChange.Value, "#")
                    If Not (arrDynTlBr(0) = ToolTxt.Value) Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' When DynTlBar is unset, Nothing compares equal to "", so nothing happens.
                If ViewState("DynTlBar") <> "" Then
                    arrViewDynTlBr = Split(ViewState("DynTlBar"), "#")
                    If arrViewDynTlBr(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnSetToChkLst(ByVal ChkLstCtrl As CheckBoxList, ByVal SelectedItems As String, ByVal HdnCtrl As HtmlInputHidden)
        Try
            ' The hidden field gets the raw pipe string, even for parts that match no item.
            HdnCtrl.Value = SelectedItems
            Dim IntSel As Integer
            Dim IntCount As Integer
            Dim J As Integer
            Dim arrSelectedItems() As String
            arrSelectedItems = Split(SelectedItems, "|")
            ' Clears the old selection so that only the listed values stay checked. Each part
            ' selects the first item with an equal value, and parts with no match are ignored.
            ChkLstCtrl.ClearSelection()
            IntSel = arrSelectedItems.Length() - 1
            IntCount = ChkLstCtrl.Items.Count() - 1
            For J = 0 To IntSel
                For K As Integer = 0 To IntCount
                    If arrSelectedItems(J) = ChkLstCtrl.Items(K).Value Then
                        ChkLstCtrl.Items(K).Selected = True
                        Exit For
                    End If
                Next
            Next
        Catch
            Throw
        End Try
    End Function


    Private Function FnFillChkList(ByVal ctrlName As CheckBoxList, ByVal strPurpose As String, ByVal HdnCtrl As HtmlInputHidden)
        Try
            Dim dsListline As DataSet
            Dim DtList As DataTable
            Dim IntRow As Integer
            Dim iCount As Integer
            Dim SelValue As String = ""
            ' The current selection is read before the list is rebuilt, because Items.Clear would
            ' lose it.
            SelValue = FnGetFromChkLst(ctrlName)
            ' evDateTime is set before FuncSetXMLString builds the request message from ColnEntVar
            ' and dsFlds.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsListline = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If dsListline.Tables.Count > 0 Then
                DtList = dsListline.Tables(0)
                ' Items are cleared only when rows come back, so an empty result keeps the old
                ' list. Column 0 is the text and column 1 the value if present; otherwise column 0
                ' is used for both.
                If DtList.Rows.Count > 0 Then
                    ctrlName.Items.Clear()
                    For iCount = 0 To DtList.Rows.Count - 1
                        If DtList.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(CStr(DtList.Rows(iCount)(0)), CStr(DtList.Rows(iCount)(1))))
                        Else
                            ctrlName.Items.Add(New ListItem(CStr(DtList.Rows(iCount)(0)), CStr(DtList.Rows(iCount)(0))))
                        End If
                    Next
                End If
                DtList = Nothing
            End If

            If Not (SelValue = "") Then
                ' Reapplies the kept values and rewrites the hidden field through FnSetToChkLst.
                FnSetToChkLst(ctrlName, SelValue, HdnCtrl)
            End If

        Catch
            Throw
        End Try
    End Function

    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        Dim dsMySampleData As DataSet
        Dim dc As DataColumn
        Try
            ' Loads the XML into a DataSet and maps every column of its first table as an element,
            ' so values held as attributes come back as child elements in GetXml. Blank input
            ' returns "". GetXml covers the whole DataSet, not just the first table.
            If Not (Trim(HdnCtlName) = "") Then
                dsMySampleData = New DataSet()
                dsMySampleData = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each dc In dsMySampleData.Tables(0).Columns
                    dc.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = dsMySampleData.Tables(0).DataSet.GetXml()
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function

    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim dsListline As DataSet
            Dim DtList As DataTable
            Dim IntRow As Integer
            Dim iCount As Integer
            Dim SelText As String = "<Select>"
            Dim SelValue As String = ""
            ' As in FnFillChkList, evDateTime is set before the request message is built.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsListline = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The selection is captured before Items.Clear. Unlike the checkbox list, this list is
            ' always cleared and starts with "<Select>", whose value is "", even when no rows come
            ' back.
            If Not IsNothing(ctrlName.SelectedItem) Then
                SelText = ctrlName.SelectedItem.Text
                SelValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If dsListline.Tables.Count > 0 Then
                DtList = dsListline.Tables(0)
                If DtList.Rows.Count > 0 Then
                    For iCount = 0 To DtList.Rows.Count - 1
                        If DtList.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(CStr(DtList.Rows(iCount)(0)), CStr(DtList.Rows(iCount)(1))))
                        Else
                            ctrlName.Items.Add(New ListItem(CStr(DtList.Rows(iCount)(0)), CStr(DtList.Rows(iCount)(0))))
                        End If
                    Next
                End If
                DtList = Nothing
            End If
            ' The previous value is chosen again if it is in the new list. When nothing was
            ' selected, "" picks "<Select>".
            Dim SelItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(SelValue, "String"))
            If Not IsNothing(SelItem) Then
                SelItem.Selected = True
            End If
        Catch
            Throw
        End Try

    End Function

    Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String
        Dim dsMySampleData As DataSet
        Dim dc As DataColumn
        Try
            ' Same steps as FnChangeAttribute: every first-table column is mapped as an element,
            ' and blank input returns "".
            If Not (Trim(HdnCtlName) = "") Then
                dsMySampleData = New DataSet()
                dsMySampleData = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each dc In dsMySampleData.Tables(0).Columns
                    dc.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = dsMySampleData.Tables(0).DataSet.GetXml()
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetFromChkLst(ByVal ChkLstCtrl As CheckBoxList) As String
        Dim IntCount As Integer
        Dim K As Integer
        Dim RetStr As String = ""
        Try
            IntCount = ChkLstCtrl.Items.Count() - 1
            ' Joins the values of checked items with "|" in list order, the format FnSetToChkLst
            ' splits. With none checked it returns "".
            For K = 0 To IntCount
                If ChkLstCtrl.Items(K).Selected Then
                    If Trim(RetStr) = "" Then
                        RetStr = ChkLstCtrl.Items(K).Value
                    Else
                        RetStr = Trim(RetStr) & "|" & ChkLstCtrl.Items(K).Value
                    End If
                End If
            Next
            Return RetStr
        Catch
            Throw
        End Try
    End Function

    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim arrSplit() As String
        Dim StrAction As String
        Dim ArrCnt As Integer
        Dim J As Integer
        Const CONSBrID As Integer = 3
        Const ConsPrdID As Integer = 4
        Const ConsAcctID As Integer = 5
        Try
            ' Parts 3, 4 and 5 fill TXTBrID, LBLPrdID and TXTAcctID. The loop runs only to the
            ' last index, so a shorter array fills fewer fields. Parts 0 and 1 are not used here.
            arrSplit = Split(KeyWords, StrSeperator)
            ArrCnt = arrSplit.Length() - 1
            For J = CONSBrID To ArrCnt
                Select Case J
                    Case CONSBrID
                        TXTBrID.Text = arrSplit(CONSBrID)
                    Case ConsPrdID
                        LBLPrdID.Text = arrSplit(ConsPrdID)
                    Case ConsAcctID
                        TXTAcctID.Text = arrSplit(ConsAcctID)
                End Select
            Next
            ' Part 2 is the action. "C" is stored in ToolTxt but runs the "M" toolbar action, an
            ' empty action becomes "Z", and anything else runs as itself. With parts x, y, C, 001,
            ' P1, TXTBrID gets 001, LBLPrdID gets P1, TXTAcctID is left alone, and
            ' FnToolbarActions("M", True) runs.
            If arrSplit.Length > 2 Then
                StrAction = arrSplit(2)
                Select Case StrAction
                    Case "C"
                        ToolTxt.Value = arrSplit(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = arrSplit(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts, ToolTxt is set to "Z" without running a toolbar action.
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function


    'METHODS FOR TOOLBAR END..........

#End Region

End Class

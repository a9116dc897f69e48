Imports System.ComponentModel
Imports System.Data.OleDb
Imports WELNONOFRW.FRW.TTDeveloper.ControlProperties
Imports System.Data.SqlTypes
Imports System.Xml
Imports System.Web.HttpServerUtility
Imports System.Web.UI.Page
Imports System.Web
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
Imports WELNONOFRW.FRW
Imports System.Web.UI
Imports System
Imports System.Collections.Generic
Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

#Region "Initialising the page scripts"

    'The below subroutine initialises the page level scripts based on the Session values(user defined)
    Private Function FnInitScrSessions()
        Try
            ' The old hidden value is copied first because the field is rebuilt piece by piece
            ' below, and each restore branch must read the previous value, not the half-built one.
            ' The result is always four fields in the order MID|SCR|MPT|ACR, read back by position
            ' 1 to 4. For example, MID=7 on the query string with a stored "5|RD|A|X" and no other
            ' keys gives "7|RD|A|X".
            Dim strPageQryStrVal As String = HdnPageQryStrVal.Value

            If (Request.QueryString.Item("MID") <> "") Then
                'Master ID would be passed from every page
                HdnPageQryStrVal.Value = (Request.QueryString.Item("MID")) & "|"
            Else
                'Restore current value on postback
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strPageQryStrVal, 1) & "|"
            End If

            If (Request.QueryString.Item("SCR") <> "") Then
                'Screen ID would be Passed on this page's submit
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & (Request.QueryString.Item("SCR")) & "|"
            Else
                'Restore current value on postback
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strPageQryStrVal, 2) & "|"
            End If

            If (Request.QueryString.Item("MPT") <> "") Then
                'Master Action Type would be passed from every page
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & (Request.QueryString.Item("MPT")) & "|"
            Else
                'Restore current value on postback
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strPageQryStrVal, 3) & "|"
            End If

            If (Request.QueryString.Item("ACR") <> "") Then
                'Access List is passed from previous screen 
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & (Request.QueryString.Item("ACR"))
            Else
                'Restore current value on postback
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strPageQryStrVal, 4)
            End If

            'set this hidden value once for an instance of page being loaded
            If (FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "") Then
                ' HdnStrTag only changes when an access list is present, so an empty ACR keeps the
                ' earlier tag.
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If

        Catch
            Throw
        End Try


    End Function

#End Region

    'This function sets the value for the Checkbox control depending upon the value passed.
    'Input: Checkbox control
    'Output: Y or N is assigned based on the checkbox value selected.

    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try

            ' This is late bound, so any object with a Checked property works. Only True gives
            ' "Y".
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If

        Catch
            Throw

        End Try

    End Function

    'The below subroutine sets the Checkbox control value by Y or N.
    'Input: Checkbox control and their value
    'Output: Checkbox is selected or not.

    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try

            ' Only an upper-case "Y" checks the control; "y", "" or any other value unchecks it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If

        Catch
            Throw

        End Try

    End Function

    'This function replaces a DBNull value by an empty string or zero depending upon the type passed.
    'Input: Value and its type name
    'Output: Trimmed value without line breaks.

#Region "FnChkDBNull"
    Public Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object) As Object
        Try
            ' The type name is trimmed and compared case-insensitively. Any other type name leaves
            ' a DBNull value as it is.
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            ' CRLF is removed first, then any lone CR or LF. Lines are joined without a space, so
            ' " A" & vbCrLf & "B " returns "AB".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
#End Region

    'This function checks whether the page is opened as a child page.
    'Input: No direct values; Query string is read.
    'Output: IsChildPage is set and kept in the ViewState.

#Region "FnVerifyChildPage"
    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD key means False. Only the exact values "YES" and "NO" change the
            ' flag; any other value leaves IsChildPage as it was.
            If Request.QueryString.Item("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString.Item("CHILD") = "YES" Then
                    IsChildPage = True
                ElseIf Request.QueryString.Item("CHILD") = "NO" Then
                    IsChildPage = False
                End If
            End If
            ' The flag is kept in ViewState so it is still available on postbacks.
            Me.ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
#End Region

    'In this function we extract the action specified (Add/Modify/View etc)
    'Calls the fn to re-fill key fields and their values from the session
    'The calling page (which resides in the same session) will pass in the 
    'action and the status (called) to indicate once again that the this
    'page is opened and ready to go!
    'Input: No direct values; Session variables are read.
    'Output: nil

#Region "FnGetItAction"
    Private Function FnGetItAction()
        Try
            ' Session keys are prefixed with the screen ID (position 2 of the hidden value), so
            ' different screens in one session do not share entries.
            Dim strPgPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strPgPrefix & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strPgPrefix & "CALLED") Is Nothing Then
                    ' Both session entries must be present. The operation tag is stored before the
                    ' key fields are restored, because ProcRetKeyFldValFrmSes then sets the
                    ' toolbar mode from them.
                    FnChangeColValues("evOprtnTag", Session(strPgPrefix & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strPgPrefix & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

    'This function is defined because certain Attributes are to be modified for the controls to either visible or invisible at runtime.
    'Input: Controls which should be modified.
    'Output: Script string with values for the controls which should be modified.

#Region "FnOMTaskGroupsProp"
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim StrVal As String
            Dim intCtr1 As Integer
            Dim StrCtlID As String
            Dim StrFocusCtrl As String
            Dim StrCtrlEnable As String
            Dim StrCtrlVisible As String
            Dim StrCtrlReadOnly As String
            Dim StrCtrlRowHide As String
            Dim StrCtrlClr As String

            For intCtr1 = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(intCtr1)
                    StrCtlID = ""
                    StrCtlID = Trim(FnChkDBNull((.Item("CTLID")), "String"))
                    StrCtrlEnable = LCase(Trim(FnChkDBNull((.Item("ENABLE")), "String")))
                    StrCtrlVisible = LCase(Trim(FnChkDBNull((.Item("VISIBLE")), "String")))
                    StrCtrlReadOnly = LCase(Trim(FnChkDBNull((.Item("READONLY")), "String")))
                    StrCtrlRowHide = LCase(Trim(FnChkDBNull((.Item("ROWHIDE")), "String")))
                    StrCtrlClr = LCase(Trim(FnChkDBNull((.Item("CLEARCTL")), "String")))
                    StrFocusCtrl = Trim(FnChkDBNull((.Item("FOCUSTOCTRL")), "String"))

                    ' Rows without a CTLID are skipped entirely, including their FOCUSTOCTRL.
                    If StrCtlID <> "" Then
                        ' One script call is written per row, with the flags lower-cased. For
                        ' example, CTLID "TXTAcctID" with ENABLE "N" gives
                        ' FnTaskGroupsProp('TXTAcctID','n',...).
                        StrVal = StrVal & "FnTaskGroupsProp('" & StrCtlID & "','" & StrCtrlEnable & "','" & StrCtrlVisible & "','" & StrCtrlReadOnly & "','" & StrCtrlRowHide & "','" & StrCtrlClr & "')" & vbCrLf
                        ' Each later row with a focus control overwrites the earlier one, so the
                        ' last such row decides the focus.
                        If StrFocusCtrl <> "" Then
                            Me.ViewState("FocusToCtrl") = StrFocusCtrl
                            SetFocus(StrFocusCtrl)
                        End If
                    End If
                End With
            Next
            ' With no usable rows the result is Nothing, which VB compares equal to "", so
            ' FnGetOMTaskGroup then registers nothing.
            Return StrVal
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrVal As String
            StrVal = FnOMTaskGroupsProp(dsFlds)
            If StrVal <> "" Then
                If (Not (IsStartupScriptRegistered("OMTask"))) Then
                    ' The script is kept in ViewState in both branches. The second argument tells
                    ' ProcRegStartOMTask whether "OMTask" is already registered.
                    Me.ViewState("OMTaskGroup") = StrVal
                    ProcRegStartOMTask(StrVal, False)
                Else
                    Me.ViewState("OMTaskGroup") = StrVal
                    ProcRegStartOMTask(StrVal, True)
                End If
            End If


        Catch
            Throw
        End Try
    End Function
#End Region

    'In this function we extract the caption attribute from the Xml Passed
    'Input: Xml Document, Current Caption, Control Name
    'Output: Return value of Caption if Value Assigned

#Region "FnAsgnCaptn"
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim xmlNodLst As XmlNodeList
            Dim xmlNod As XmlNode
            Dim xmlAttr As XmlAttribute
            Dim StrPth As String
            Dim blnAssigned As Boolean

            blnAssigned = False
            ' In VB an empty string equals Nothing, so a blank ResValue also leaves the caption
            ' unchanged.
            If ResValue <> Nothing Then
                ' Only the first PageCtlCaption under the first matching Table is overwritten. The
                ' change is made in the passed document itself.
                StrPth = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                xmlNod = xmlDoc.SelectSingleNode(StrPth)
                If Not IsNothing(xmlNod) Then
                    xmlNodLst = xmlNod.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNodLst.Count > 0 Then
                        xmlNodLst.Item(0).InnerText = ResValue
                        blnAssigned = True
                    End If

                End If
            End If

            If blnAssigned = True Then
                Return ResValue
            Else
                Return strCaptn
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

    'In this function we extract the Session values from the Xml Passed given by OM
    'Input: No direct values; Session variables are read.
    'Output: On IDs returned session variables are set

#Region "FnAssgnSessValFrmOM"
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim arrOMSess() As String
            Dim intLoopCtr As Integer
            Dim intLoopLim As Integer
            Dim NameValPair() As String

            ' The expected format is "name|value,name|value". For example, "A|1,B|2" sets
            ' Session("A") to "1" and Session("B") to "2".
            If FnRtnColValue("evOMSessionValue") <> "" Then
                arrOMSess = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                intLoopLim = arrOMSess.Length - 1
                For intLoopCtr = 0 To intLoopLim
                    ' Empty entries, such as one after a trailing comma, are skipped. A repeated
                    ' name overwrites the earlier value.
                    If arrOMSess(intLoopCtr) <> "" Then
                        ReDim NameValPair(2)
                        NameValPair = FnSplit(arrOMSess(intLoopCtr), "|")
                        If NameValPair(0) <> "" Then
                            Session(NameValPair(0)) = NameValPair(1)
                        End If
                    End If
                Next
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

    'In this function we extract the string based on the Splitter Passed
    'Input: String Value to be split, Splitter string
    'Output: An array containing splitted values is returned.

#Region "FnSplit"
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            ' An empty Value gives a one-element array holding "", never an empty array.
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try

    End Function
#End Region

    'In this function we fill the items of the control whose ID is passed
    'Input: Control ID
    'Output: The control is filled with data(text and value field).

#Region "FnCtlSpecTasks"
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Dim StrSelQ As String
            Dim ErrObj As Object
            ' Control IDs not listed here do nothing. Each ID maps to a purpose code that
            ' FnRtnListItem uses to pick the items.
            Select Case CtlID
                Case "CBOAccType"
                    FnFillcombo(CBOAccType, "AcctTyp") 'Added to get the Account Type Purpose 
                Case "CBOSplAcctType"
                    FnFillcombo(CBOSplAcctType, "SPLACTYPE") ' Added to get the Special Account Type Purpose
                Case "CBOTitle_DEP_tApplntNomneeDetl"
                    FnFillcombo(CBOTitle_DEP_tApplntNomneeDetl, "Title")
                Case "CBOAcctCyID"
                    FnFillcombo(CBOAcctCyID, "CurrID")
                Case "CBOPrdSplRateID"
                    FnFillcombo(CBOPrdSplRateID, "SplRt") 'Added to get the special rate purpose
                Case "CKLChargeID"
                    FnFillChkList(CKLChargeID, "pchrge", HDNHDNCharge) 'Added to get the Charges
                Case "CBOIntDev"
                    FnFillcombo(CBOIntDev, "IntDv")
            End Select

        Catch
            Throw
        End Try
    End Function
#End Region

    'The procedure is used to show the modification status of the record modified outside this screen
    'Input: No direct input values; Hidden variables are read.
    'Output: No direct output values; Variables are set.

#Region "FnRecModifyStatus"
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try

            Dim alArgs() As String
            If Not IsFrmErrMsg Then       'Event would be fired every postback irrespective of the condition satisfied                
                ' HdnDynTlBrChange holds "mode#...". A change aimed at a mode other than the
                ' current ToolTxt is parked in ViewState and the hidden field is emptied, so it is
                ' not applied to the current mode.
                If HdnDynTlBrChange.Value <> "" Then
                    alArgs = Split(HdnDynTlBrChange.Value, "#")
                    If alArgs(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' On the error-message path the parked value is handed back only when its mode
                ' matches ToolTxt. It is then cleared, so it is restored at most once.
                If ViewState("DynTlBar") <> "" Then
                    'Would be done, if raised from ERR Msg Function (User choosed to click Save on Dialog Box)
                    alArgs = Split(ViewState("DynTlBar"), "#")
                    If alArgs(0) = ToolTxt.Value Then 'Any other Information with Same ToolBar
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If

        Catch
            Throw
        End Try

    End Function
#End Region

    'This procedure should be called after SetcomboValue()
    'Input: Control name and Selectedtext to match
    'Output: Selected ID set for selected Text

#Region "FnSetToChkLst"
    Public Function FnSetToChkLst(ByVal ChkLstCtrl As CheckBoxList, ByVal SelectedItems As String, ByVal HdnCtrl As HtmlControls.HtmlInputHidden)
        Try
            HdnCtrl.Value = SelectedItems
            Dim SelectedItmArr() As String = Split(SelectedItems, "|")
            Dim intCnt As Integer
            Dim intI As Integer
            Dim intDlListCount As Integer, intLstCount As Integer
            ' Earlier checks are cleared first, so items not listed end up unchecked. Values must
            ' match exactly, and values with no matching item are ignored, though the hidden
            ' control still receives the whole string.
            ChkLstCtrl.ClearSelection()
            intDlListCount = SelectedItmArr.Length - 1
            intLstCount = ChkLstCtrl.Items.Count - 1
            ' "C1|C3" checks the items whose values are C1 and C3.
            For intCnt = 0 To intDlListCount
                For intI = 0 To intLstCount
                    If SelectedItmArr(intCnt) = ChkLstCtrl.Items(intI).Value Then
                        ChkLstCtrl.Items(intI).Selected = True
                        Exit For
                    End If
                Next
            Next
        Catch
            Throw

        End Try
    End Function
#End Region


#Region "FnFillChkList"
    Private Function FnFillChkList(ByVal ctrlName As CheckBoxList, ByVal strPurpose As String, ByVal HdnCtrl As HtmlControls.HtmlInputHidden)
        Try
            Dim strSelQ As String
            Dim strVarSelTxt As String = ""
            Dim objDs As DataSet
            Dim objDtTable As DataTable
            Dim intDtCnt As Integer
            Dim intDtCnt1 As Integer
            ' The checked values are captured before the refill and reapplied afterwards. When no
            ' rows come back, the old items are kept rather than cleared.
            strVarSelTxt = FnGetFromChkLst(ctrlName)
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strSelQ = objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objDs = objTdll.FnXMLToDS(strSelQ, "")

            If objDs.Tables.Count > 0 Then
                objDtTable = objDs.Tables(0)
                If objDtTable.Rows.Count > 0 Then
                    ctrlName.Items.Clear()
                    For intDtCnt1 = 0 To objDtTable.Rows.Count - 1
                        ' With two or more columns, column 0 is the text and column 1 the value; a
                        ' single column is used for both.
                        If objDtTable.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(objDtTable.Rows(intDtCnt1)(0), objDtTable.Rows(intDtCnt1)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(objDtTable.Rows(intDtCnt1)(0), objDtTable.Rows(intDtCnt1)(0)))
                        End If
                    Next
                End If
                objDtTable = Nothing
            End If
            ' The hidden control is only updated when something was checked before the refill.
            If strVarSelTxt <> "" Then
                FnSetToChkLst(ctrlName, strVarSelTxt, HdnCtrl)
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

    'This function changes the Attributes of the Xml string for the controls which needs to be set by the application level(from Backend)
    'Input: Xml string of controls to be modified.
    'Output: XML string with values which should be assigned to a particular table and column and also to toolbar in xml format.

#Region "FnChangeAttribute"
    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        Try
            If Trim(HdnCtlName) <> "" Then
                Dim dsCtlName As New DataSet
                Dim Colm As DataColumn
                dsCtlName = objTdll.FnXMLToDS(HdnCtlName, "")

                ' Element mapping makes GetXml write each value as a child element rather than an
                ' attribute, so <Row a="1"/> becomes <Row><a>1</a></Row>.
                For Each Colm In dsCtlName.Tables(0).Columns
                    Colm.ColumnMapping = MappingType.Element
                Next
                ' Only the first table's columns are remapped, but GetXml writes the whole
                ' DataSet.
                HdnCtlName = dsCtlName.Tables(0).DataSet.GetXml

            Else
                HdnCtlName = ""
            End If

            Return HdnCtlName
        Catch
            Throw

        End Try
    End Function

#End Region

    'In this function we fill the combo controls drop down items
    'Input: Combo control and the purpose identifying which items to extract
    'Output: ComboBox is filled with data(text and value field).


#Region "FnFillcombo"
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim strSelQ As String
            Dim objDs As DataSet
            Dim objDtTable As DataTable
            Dim intDtCnt As Integer, intDtCnt1 As Integer
            Dim strVarSelTxt As String = "<Select>"
            Dim strVarSelVal As String = ""

            ' The timestamp is set before the request XML is built from ColnEntVar and dsFlds.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            strSelQ = objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))

            objDs = objTdll.FnXMLToDS(strSelQ, "")

            ' The selection is read before Items.Clear below, since clearing would lose it.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strVarSelTxt = ctrlName.SelectedItem.Text
                strVarSelVal = ctrlName.SelectedItem.Value
            End If

            ' Unlike the check list, the combo is always cleared, so a purpose that returns no
            ' rows leaves only "<Select>".
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If objDs.Tables.Count > 0 Then
                objDtTable = objDs.Tables(0)
                If objDtTable.Rows.Count > 0 Then
                    For intDtCnt1 = 0 To objDtTable.Rows.Count - 1
                        If objDtTable.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(objDtTable.Rows(intDtCnt1)(0), objDtTable.Rows(intDtCnt1)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(objDtTable.Rows(intDtCnt1)(0), objDtTable.Rows(intDtCnt1)(0)))
                        End If
                    Next
                End If
                objDtTable = Nothing
            End If
            ' The earlier value is reselected when the refreshed list contains it. With no earlier selection, the
            ' empty value selects the "<Select>" entry added above.
            Dim objSelItem As ListItem = ctrlName.Items.FindByValue(CStr(FnChkDBNull(strVarSelVal, "String")))
            If Not IsNothing(objSelItem) Then
                objSelItem.Selected = True
            End If

        Catch
            Throw
        End Try
    End Function
#End Region


    'This function changes the Attributes of the Xml string for the controls which needs to be set by the application level(from Backend)
    'Input: Xml string of controls to be modified.
    'Output: XML string with values which should be assigned to a particular table and column and also to toolbar in xml format.

#Region "FnChangeAttrib"
    Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String
        Try
            If Trim(HdnCtlName) <> "" Then
                Dim dsCtlName As New DataSet
                Dim Colm As DataColumn
                dsCtlName = objTdll.FnXMLToDS(HdnCtlName, "")

                ' Same remapping as FnChangeAttribute: values are written as child elements, and
                ' blank or whitespace-only input returns "".
                For Each Colm In dsCtlName.Tables(0).Columns
                    Colm.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = dsCtlName.Tables(0).DataSet.GetXml

            Else
                HdnCtlName = ""
            End If

            Return HdnCtlName
        Catch
            Throw

        End Try
    End Function
#End Region

#Region "Fn_GetFromChkLst"
    Public Function FnGetFromChkLst(ByVal ChkLstCtrl As CheckBoxList) As String
        Try
            Dim intCnt As Integer
            Dim strVal As String
            strVal = ""
            ' Selected values are joined with "|" in list order, the format FnSetToChkLst reads
            ' back. For example, items A, B, C with A and C checked give "A|C"; nothing checked
            ' gives "".
            For intCnt = 0 To ChkLstCtrl.Items.Count - 1
                If ChkLstCtrl.Items(intCnt).Selected Then
                    If Trim(strVal) = "" Then
                        strVal = ChkLstCtrl.Items(intCnt).Value
                    Else
                        strVal = Trim(strVal) & "|" & ChkLstCtrl.Items(intCnt).Value
                    End If
                End If
            Next
            Return strVal
        Catch
            Throw
        End Try
    End Function
#End Region

    'The procedure is used to return and assign respective values from the key words
    'Input: KeyWords containing key field values from web service and their XML
    'Output: No direct output values; Key Field values from XWords would be returned and assigned to the respective controls.

#Region "ProcRetKeyFldValFrmSes"
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim strKeyValsArr() As String
            Dim strOprnTag As String
            Dim intLoopCnt As Integer
            Dim intLoopCntLim As Integer

            ' Key fields are read by position: 2 is the operation tag, 3 the branch, 4 the product
            ' and 5 the account. The loop only visits indexes that exist, so a shorter key string
            ' fills fewer controls.
            strKeyValsArr = Split(KeyWords, StrSeperator)
            intLoopCntLim = strKeyValsArr.Length - 1

            'This code block should exist for normal working of OM(Key fields return)
            For intLoopCnt = 3 To intLoopCntLim
                Select Case intLoopCnt
                    Case 3
                        Me.TXTBrID.Text = strKeyValsArr(3)
                    Case 4
                        Me.LBLPrdID.Text = strKeyValsArr(4)
                    Case 5
                        Me.TXTAcctID.Text = strKeyValsArr(5)
                End Select
            Next

            If strKeyValsArr.Length > 2 Then
                strOprnTag = strKeyValsArr(2)
                Select Case strOprnTag
                    ' ToolTxt keeps "C", but the toolbar itself is put in modify mode M.
                    Case "C"
                        ToolTxt.Value = strKeyValsArr(2)
                        FnToolbarActions("M", True) 'Record pre-exists so  assigned modify attribute also
                    Case ""
                        ToolTxt.Value = "Z"             'Record created so in view mode
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = strKeyValsArr(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' Only ToolTxt is set here; FnToolbarActions is not called on this path.
                ToolTxt.Value = "Z"                     'No key fields returned so in view mode
            End If

        Catch
            Throw

        End Try

    End Function

#End Region

End Class

' Helper routines for a page's partial class. They rebuild a pipe-delimited hidden field from
' query-string values and convert check states and database nulls to strings. They also fill
' drop-down and check-box lists from data returned by objOMan.FnRtnListItem, and turn rows of a
' TBLOMTASK table into client-side script calls. State carries across requests in hidden inputs,
' ViewState and Session, and several Session keys are prefixed with the second segment of
' HdnPageQryStrVal, which FnInitScrSessions builds. List refills keep the user's earlier choice by
' reading it before the items are cleared and reselecting it by value afterward.
Imports System.Security.Principal
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports WELNONOFRW
Imports WELNONOFRW.FRW.BSUI
Imports WELNONOFRW.FRW.PgOmSh
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
Imports TTtext
Imports OM_DEPOSITS.DEPOSITS_OM
Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Web.UI.HtmlControls
Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Passed with ColnEntVar to objXmlMsg.FuncSetXMLString whenever list items are requested.
    ''' FnOMTaskGroupsProp and FnGetOMTaskGroup take a parameter of the same name, which hides this
    ''' field inside them.
    ''' </summary>
    Private dsFlds As DataSet
    Private ColnEntVar() As Collection
    ''' <summary>
    ''' Set by FnVerifyChildPage and copied into ViewState.
    ''' </summary>
    Private IsChildPage As Boolean
    ''' <summary>
    ''' Holds four values joined by "|", in the order MID, SCR, MPT, ACR. It posts back with the
    ''' page, so a segment missing from a later query string can be recovered from the value it held
    ''' before.
    ''' </summary>
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents CBOAcctStatmnt As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOAccType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBODeliveryMode As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOIntDev As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOPrdSplRateID As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOSettlemntPur As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOSplAcctType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CKLChargeID As Global.System.Web.UI.WebControls.CheckBoxList
    ''' <summary>
    ''' Each segment comes from the query string when that key is non-empty. Otherwise it comes from
    ''' FnRetPageHdnVal applied to the previous hidden value at positions 1 to 4. An absent key
    ''' yields Nothing, which VB treats as equal to "", so absent and empty keys are handled alike.
    ''' Example: a first request with ?MID=5&amp;SCR=A&amp;MPT=x&amp;ACR=T produces "5|A|x|T".
    ''' </summary>
    Private Function FnInitScrSessions()
        Try

            ' Snapshot taken before the field is overwritten, because the statements below rebuild
            ' the value in place by appending.
            Dim StrHdnPvQStr As String = HdnPageQryStrVal.Value
            If (Not Request.QueryString("MID") = "") Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrHdnPvQStr, 1) & "|"
            End If
            If (Not Request.QueryString("SCR") = "") Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrHdnPvQStr, 2) & "|"
            End If
            If (Not Request.QueryString("MPT") = "") Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrHdnPvQStr, 3) & "|"
            End If
            If (Not Request.QueryString("ACR") = "") Then
                ' The fourth segment is last, so no trailing "|" is appended.
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrHdnPvQStr, 4)
            End If
            ' HdnStrTag changes only when the fourth segment is non-empty; otherwise it keeps its
            ' posted value.
            If Not FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) = "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Late-bound access to Checked, so any object exposing that property works. The result is "Y"
    ''' when checked and "N" otherwise.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If (Ctrl.Checked = True) Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only the exact string "Y" checks the control; "y", "" or any other value unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If (CtrlValue = "Y") Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The type name is trimmed and compared case-insensitively. DBNull becomes "" for String and 0
    ''' for the four numeric names. Carriage returns and line feeds are then removed and the result
    ''' trimmed, so " A" &amp; vbCrLf &amp; "B " returns "AB", and a null Int32 returns "0".
    ''' </summary>
    Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case (UCase(Trim(StrType)))
                Case UCase("String")
                    If (IsDBNull(strValue)) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If (IsDBNull(strValue)) Then
                        strValue = 0
                    End If
            End Select
            strValue = Replace(strValue, Chr(13) & Chr(10), "")
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' An absent CHILD key gives False. Any value other than "YES" or "NO" leaves IsChildPage at
    ''' its current value, and the result is stored in ViewState either way.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Needs both Session entries for the current screen id, the one suffixed "PrntTlBarAXN" and
    ''' the one suffixed "CALLED". The first is written to evOprtnTag before the key string from the
    ''' second is restored.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim StrScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrScrID & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrScrID & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrScrID & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrScrID & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Emits one FnTaskGroupsProp(...) call per row with a non-blank CTLID, each ending in CR LF.
    ''' The flag columns are lowercased, while CTLID and FOCUSTOCTRL keep their case. Example: CTLID
    ''' "TXTAcctID", ENABLE "False", VISIBLE "TRUE", others null yields
    ''' FnTaskGroupsProp('TXTAcctID','false','true','','',''). When no row qualifies, the result
    ''' stays Nothing, which compares equal to "" in the caller.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim DsCnt As Integer = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            Dim StrOMTaskGrup As String
            For Cnt As Integer = 0 To DsCnt
                Dim lcDataRw As DataRow = dsFlds.Tables("TBLOMTASK").Rows(Cnt)
                Dim StrCtrlId As String
                StrCtrlId = ""
                StrCtrlId = Trim(FnChkDBNull(lcDataRw.Item("CTLID"), "String"))
                Dim StrEnable As String = LCase(Trim(FnChkDBNull(lcDataRw.Item("ENABLE"), "String")))
                Dim StrVisible As String = LCase(Trim(FnChkDBNull(lcDataRw.Item("VISIBLE"), "String")))
                Dim StrReadOnly As String = LCase(Trim(FnChkDBNull(lcDataRw.Item("READONLY"), "String")))
                Dim StrRowHide As String = LCase(Trim(FnChkDBNull(lcDataRw.Item("ROWHIDE"), "String")))
                Dim StrClearCtrl As String = LCase(Trim(FnChkDBNull(lcDataRw.Item("CLEARCTL"), "String")))
                Dim StrFocusToCtrl As String = Trim(FnChkDBNull(lcDataRw.Item("FOCUSTOCTRL"), "String"))
                If Not StrCtrlId = "" Then
                    StrOMTaskGrup += "FnTaskGroupsProp('" & StrCtrlId & "','" & StrEnable & "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & "','" & StrClearCtrl & "')" + Chr(13) + Chr(10)
                    If Not StrFocusToCtrl = "" Then
                        ' Later qualifying rows overwrite earlier ones, so the last non-blank
                        ' FOCUSTOCTRL wins. Rows with a blank CTLID never set focus.
                        ViewState("FocusToCtrl") = StrFocusToCtrl
                    End If
                End If
                lcDataRw = Nothing
            Next
            Return StrOMTaskGrup
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both branches save the script to ViewState; they differ only in the flag passed to
    ''' ProcRegStartOMTask, which is True when a startup script keyed "OMTask" is already
    ''' registered. Focus is applied only when some script was produced.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTaskGrup As String
            StrOMTaskGrup = FnOMTaskGroupsProp(dsFlds)
            If Not StrOMTaskGrup = "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrOMTaskGrup
                    ProcRegStartOMTask(StrOMTaskGrup, False)
                Else
                    ViewState("OMTaskGroup") = StrOMTaskGrup
                    ProcRegStartOMTask(StrOMTaskGrup, True)
                End If
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Finds the DETAIL/Table element whose PageCtlName equals StrName and overwrites its first
    ''' PageCtlCaption in xmlDoc itself. ResValue is returned only when that write happens;
    ''' otherwise strCaptn comes back unchanged. An empty ResValue compares equal to Nothing, so it
    ''' also leaves the caption alone.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim StrLookCmd As String
            Dim ctlNodes As XmlNodeList
            Dim ctlNode As XmlNode
            Dim blnAssigned As Boolean
            Dim StrPurSCrId As String
            blnAssigned = False
            If Not ResValue = Nothing Then
                StrLookCmd = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                ctlNode = xmlDoc.SelectSingleNode(StrLookCmd)
                If Not IsNothing(ctlNode) Then
                    ctlNodes = ctlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If ctlNodes.Count > 0 Then
                        ctlNodes.Item(0).InnerText = ResValue
                        blnAssigned = True
                    End If
                End If
            End If
            If blnAssigned Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' evOMSessionValue is read as comma-separated "name|value" pairs. Example: "A|1,B|2" sets
    ''' Session("A") to "1" and Session("B") to "2". Empty entries and entries with an empty name
    ''' are skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If Not FnRtnColValue("evOMSessionValue") = "" Then
                Dim StrOMSessVal() As String
                Dim Cnt, Cnt1 As Integer
                StrOMSessVal = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Cnt1 = StrOMSessVal.Length - 1
                For Cnt = 0 To Cnt1
                    If Not StrOMSessVal(Cnt) = "" Then
                        Dim StrSessValNmVal(2) As String
                        ' Split replaces the array declared above, so its size comes from the
                        ' input rather than the declaration.
                        StrSessValNmVal = FnSplit(StrOMSessVal(Cnt), "|")
                        If Not StrSessValNmVal(0) = "" Then
                            Session.Item(StrSessValNmVal(0)) = StrSessValNmVal(1)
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
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Maps a control id to the purpose code used to fetch its items; ids not listed do nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case (CtlID)
                Case "CBOAccType"
                    FnFillcombo(CBOAccType, "AcctTyp")
                Case "CBOSplAcctType"
                    FnFillcombo(CBOSplAcctType, "SPLACTYPE")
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
    ''' <summary>
    ''' The first "#"-separated segment of the dynamic toolbar value is compared with ToolTxt. On a
    ''' normal pass, a value whose mode differs from the current one is moved into ViewState and the
    ''' hidden field cleared. On the error pass, it is restored only when its mode equals the
    ''' current one. A missing ViewState entry equals "" in VB, so nothing is restored then.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim StrDynHdnv() As String
            Dim StrDynSesv() As String
            If (IsFrmErrMsg = False) Then
                If Not HdnDynTlBrChange.Value = "" Then
                    StrDynHdnv = Split(HdnDynTlBrChange.Value, "#")
                    If Not StrDynHdnv(0) = ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If (ViewState("DynTlBar") <> "") Then
                    StrDynSesv = Split(ViewState("DynTlBar"), "#")
                    If (StrDynSesv(0) = ToolTxt.Value) Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The raw string is copied to HdnCtrl before any matching, and all existing selections are
    ''' cleared first. Example: "C1|C3" selects the items valued C1 and C3, and values with no
    ''' matching item are ignored. Exit For stops at the first matching item, so among items sharing
    ''' a value only the first is selected.
    ''' </summary>
    Function FnSetToChkLst(ByVal ChkLstCtrl As CheckBoxList, ByVal SelectedItems As String, ByVal HdnCtrl As HtmlInputHidden)
        Try
            Dim ChkSelCnt As Integer
            Dim Cnt As Integer
            Dim CntLt As Integer
            Dim CntI As Integer
            HdnCtrl.Value = SelectedItems
            Dim StrChkVALSplitVal() As String
            StrChkVALSplitVal = Split(SelectedItems, "|")
            ChkLstCtrl.ClearSelection()
            ChkSelCnt = StrChkVALSplitVal.Length - 1
            CntLt = ChkLstCtrl.Items.Count - 1
            For Cnt = 0 To ChkSelCnt
                For CntI = 0 To CntLt
                    If StrChkVALSplitVal(Cnt) = ChkLstCtrl.Items(CntI).Value Then
                        ChkLstCtrl.Items(CntI).Selected = True
                        Exit For
                    End If
                Next
            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The current selection is read before the refill so it can be reapplied afterward. Items are
    ''' cleared only when the returned table has rows, so an empty result keeps the old list. With
    ''' two or more columns, column 0 is the text and column 1 the value; with one column, it serves
    ''' as both.
    ''' </summary>
    Private Function FnFillChkList(ByVal ctrlName As CheckBoxList, ByVal strPurpose As String, ByVal HdnCtrl As HtmlInputHidden)
        Dim ds As DataSet
        Try
            Dim StrPrvVal As String
            StrPrvVal = ""
            Dim dt As DataTable
            Dim rowCount As Integer
            Dim rowCnt As Integer
            StrPrvVal = FnGetFromChkLst(ctrlName)
            ' The request timestamp is the date in Global_asax.DateFormat, two spaces, then the
            ' time of day. It is written before the request XML is built from ColnEntVar.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            ds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If ds.Tables.Count > 0 Then
                dt = ds.Tables(0)
                If dt.Rows.Count > 0 Then
                    ctrlName.Items.Clear()
                    rowCount = dt.Rows.Count - 1
                    For rowCnt = 0 To rowCount
                        If dt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(CStr(dt.Rows(rowCnt)(0)), CStr(dt.Rows(rowCnt)(1))))
                        Else
                            ctrlName.Items.Add(New ListItem(CStr(dt.Rows(rowCnt)(0)), CStr(dt.Rows(rowCnt)(0))))
                        End If
                    Next
                End If
                dt = Nothing
            End If
            ' With no earlier selection, HdnCtrl is left as it was, because FnSetToChkLst is what
            ' writes it.
            If Not StrPrvVal = "" Then
                FnSetToChkLst((ctrlName), StrPrvVal, HdnCtrl)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Parses the XML into a DataSet and sets every column of the first table to Element mapping,
    ''' so GetXml writes those values as child elements. A blank input returns "".
    ''' </summary>
    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        Try
            If Not (Trim(HdnCtlName) = "") Then
                Dim ds As DataSet
                Dim column As DataColumn
                ds = New DataSet
                ds = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each column In ds.Tables(0).Columns
                    column.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = ds.Tables(0).DataSet.GetXml
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the check list, the drop-down is always cleared and given a leading "&lt;Select&gt;"
    ''' item with value "", even when no rows come back. Column handling matches FnFillChkList.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Dim ds As DataSet
        Dim dt As DataTable
        Dim StrPrvTxt As String
        Dim StrPrvVal As String
        Dim rowCount As Integer
        Dim rowCnt As Integer
        Try
            StrPrvTxt = "<Select>"
            StrPrvVal = ""
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            ds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If Not IsNothing(ctrlName.SelectedItem) Then
                StrPrvTxt = ctrlName.SelectedItem.Text
                StrPrvVal = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If ds.Tables.Count > 0 Then
                dt = ds.Tables(0)
                If dt.Rows.Count > 0 Then
                    rowCount = dt.Rows.Count - 1
                    For rowCnt = 0 To rowCount
                        If dt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(CStr(dt.Rows(rowCnt)(0)), CStr(dt.Rows(rowCnt)(1))))
                        Else
                            ctrlName.Items.Add(New ListItem(CStr(dt.Rows(rowCnt)(0)), CStr(dt.Rows(rowCnt)(0))))
                        End If
                    Next
                End If
                dt = Nothing
            End If
            ' Reselects by value only; FnChkDBNull here just trims the string and strips line
            ' breaks. If the earlier value is gone, no item is marked selected, and an earlier
            ' empty value matches the "<Select>" item.
            Dim LstPrvItem As ListItem = ctrlName.Items.FindByValue(CStr(FnChkDBNull(StrPrvVal, "String")))
            If Not IsNothing(LstPrvItem) Then LstPrvItem.Selected = True
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Performs the same element-mapping conversion as FnChangeAttribute, with the same blank-input
    ''' result.
    ''' </summary>
    Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String
        Try
            If Not (Trim(HdnCtlName) = "") Then
                Dim ds As DataSet
                Dim column As DataColumn
                ds = New DataSet
                ds = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each column In ds.Tables(0).Columns
                    column.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = ds.Tables(0).DataSet.GetXml
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Joins selected values in list order with "|", the format FnSetToChkLst splits. Example:
    ''' items C1 and C3 selected gives "C1|C3"; none selected gives "".
    ''' </summary>
    Public Function FnGetFromChkLst(ByVal ChkLstCtrl As CheckBoxList) As String
        Dim ChkLstCnt As Integer
        Dim GetCnt As Integer
        Dim GetSelVal As String
        GetSelVal = ""
        Try
            ChkLstCnt = ChkLstCtrl.Items.Count - 1
            For GetCnt = 0 To ChkLstCnt
                If ChkLstCtrl.Items(GetCnt).Selected = True Then
                    If Trim(GetSelVal) = "" Then
                        GetSelVal = ChkLstCtrl.Items(GetCnt).Value
                    Else
                        GetSelVal = Trim(GetSelVal) & "|" & ChkLstCtrl.Items(GetCnt).Value
                    End If
                End If
            Next
            Return GetSelVal
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' KeyWords is split on StrSeperator. Position 2 holds the mode, and positions 3 to 5 hold
    ''' values for TXTBrID, LBLPrdID and TXTAcctID. Example: "x","y","M","001","P1","A9" fills those
    ''' three fields, sets ToolTxt to "M" and calls FnToolbarActions("M", True).
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim Cnt As Integer
        Dim Parts As Integer
        Dim StrParts() As String
        Dim StrAction As String
        Try
            StrParts = Split(KeyWords, StrSeperator)
            Parts = StrParts.Length - 1
            ' Only indexes 3, 4 and 5 are handled. Shorter input leaves the remaining fields
            ' untouched, and extra parts are ignored.
            For Cnt = 3 To Parts
                Select Case Cnt
                    Case 3
                        TXTBrID.Text = StrParts(3)
                    Case 4
                        LBLPrdID.Text = StrParts(4)
                    Case 5
                        TXTAcctID.Text = StrParts(5)
                End Select
            Next
            If StrParts.Length > 2 Then
                StrAction = StrParts(2)
                Select Case StrAction
                    ' Mode "C" is kept in ToolTxt as "C", but the toolbar action runs with "M".
                    Case "C"
                        ToolTxt.Value = StrParts(2)
                        FnToolbarActions("M", True)
                    ' An empty mode is stored and run as "Z".
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrParts(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts there is no mode, so the toolbar mode is set to "Z" and no
                ' toolbar action runs.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function
End Class

' Helpers for a deposit-account page that carry screen state in hidden fields, ViewState and
' Session, and fill and read list controls. FnInitScrSessions builds the pipe-delimited
' HdnPageQryStrVal string, and FnGetItAction later reads its screen id to find session keys. The
' list fillers first stamp evDateTime, then request list items from objOMan using XML built from
' ColnEntVar and dsFlds. FnGetOMTaskGroup turns task-group rows into client script calls and keeps
' a copy in ViewState. ProcRetKeyFldValFrmSes restores key fields and the toolbar mode.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports Object_OMDEPSAcctCreation = OM_DEPOSITS.DEPOSITS_OM.OM_DepAcctCreation
Imports TTXMLMessageClass = WELNONOFRW.FRW.TTXMLMessage
Imports TTDeveloper = WELNONOFRW.FRW.TTDeveloper

Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page
#Region "   Page Specific Variable declars"
#End Region

#Region "Session Scope management functions"
    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four segments "MID|SCR|MPT|ACR". Each segment comes from its
    ''' query-string value when that is non-empty. Otherwise it is the matching segment that
    ''' FnRetPageHdnVal extracts from the previous hidden value, so the values survive postbacks
    ''' that have no query string.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim temp As String
            ' The old value is saved first because the fallbacks read from it while
            ' HdnPageQryStrVal is being overwritten.
            temp = HdnPageQryStrVal.Value
            If Not Request.QueryString("MID") = "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(temp, EnumHdnVal.MID) & "|"
            End If
            If Not Request.QueryString("SCR") = "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(temp, EnumHdnVal.SCRID) & "|"
            End If
            If Not Request.QueryString("MPT") = "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(temp, EnumHdnVal.MPT) & "|"
            End If
            'Appending the Startupscript "Tag" variable
            If Not Request.QueryString("ACR") = "" Then
                ' ACR is the last segment, so no trailing separator is added.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(temp, EnumHdnVal.ACR)
            End If
            ' HdnStrTag is only updated when ACR is non-empty; otherwise it keeps its earlier
            ' value.
            If Not FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.ACR) = "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.ACR)
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Ctrl is late-bound, so any object with a Checked property works; anything else fails at run
    ''' time and the error is rethrown. Returns "Y" or "N".
    ''' </summary>
    Private Function FnRtnBlnValue(Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Inverse of FnRtnBlnValue: only the exact value "Y" checks the control, and every other
    ''' value, including empty, unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Normalises a data value. DBNull becomes "" for "String" or 0 for the numeric type names,
    ''' matched case-insensitively after trimming. Line breaks are then stripped and the result
    ''' trimmed, e.g. " AB" &amp; vbCrLf &amp; "C " gives "ABC", and a null Int32 gives "0".
    ''' </summary>
    Function FnChkDBNull(strValue, StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select
            ' vbCrLf is removed first, then lone CR and LF characters are removed so no half pair
            ' is left.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' A missing CHILD parameter clears IsChildPage, and "YES" or "NO" set it. Any other value
    ''' leaves IsChildPage as it was before it is copied into ViewState.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then IsChildPage = False Else _
            If Request.QueryString("CHILD") = "YES" Then IsChildPage = True Else _
            If Request.QueryString("CHILD") = "NO" Then IsChildPage = False
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Session keys are prefixed with the screen id from HdnPageQryStrVal. The operation tag is
    ''' only set, and key fields restored, when both the "PrntTlBarAXN" and "CALLED" entries exist
    ''' for that screen.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim StrScrId As String
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            If Not Session(StrScrId & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrScrId & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrScrId & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrScrId & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds one FnTaskGroupsProp(...) script call per TBLOMTASK row with a non-empty CTLID,
    ''' separated by CRLF. The flag columns are lower-cased, while CTLID and FOCUSTOCTRL keep their
    ''' case.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(dsFlds As DataSet) As String
        Try
            Dim i As Integer
            Dim strReadOnly, strEIEnbl, strEIVisi, strClearCtl As String
            Dim CtlID, hideRow, focusToCtrl As String
            Dim JSFnCall As String
            With dsFlds.Tables("TBLOMTASK")
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        CtlID = ""
                        CtlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                        strEIEnbl = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                        strEIVisi = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                        strReadOnly = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                        hideRow = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                        strClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                        focusToCtrl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                        If CtlID <> "" Then

                            ' JSFnCall starts as Nothing; VB treats Nothing as "" when
                            ' concatenating, so the first += simply yields the first call.
                            JSFnCall += "FnTaskGroupsProp('" + CtlID + "','" + strEIEnbl + "','" + strEIVisi + "','" + strReadOnly + "','" + hideRow + "','" + strClearCtl + "')" & vbCrLf

                            'Setting focus to Control in seriality
                            If focusToCtrl <> "" Then
                                ViewState("FocusToCtrl") = focusToCtrl
                                SetFocus(focusToCtrl)
                            End If
                        End If
                    End With
                Next
                Return JSFnCall
            End With
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Registers the task-group script on page load and stores it in ViewState("OMTaskGroup").
    ''' </summary>
    Private Function FnGetOMTaskGroup(dsFlds As DataSet)
        Try
            Dim JSFunCall As String
            JSFunCall = FnOMTaskGroupsProp(dsFlds)
            ' With no matching rows the builder returns Nothing, which compares equal to "" in VB,
            ' so nothing is registered or stored.
            If JSFunCall = "" Then Exit Function
            'Page Onload.. FnTaskGroups internal function will be executed if any specific task group requires 
            If Not IsStartupScriptRegistered("OMTask") Then
                ViewState("OMTaskGroup") = JSFunCall
                ProcRegStartOMTask(JSFunCall, False)
            Else
                ViewState("OMTaskGroup") = JSFunCall
                ProcRegStartOMTask(JSFunCall, True)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Finds the DETAIL/Table row whose PageCtlName equals StrName and overwrites its first
    ''' PageCtlCaption with ResValue, changing xmlDoc in place. Returns ResValue only when that
    ''' write happened, otherwise the original strCaptn.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim blnSetCaptn As Boolean
        Try
            blnSetCaptn = False
            ' In VB an empty string equals Nothing, so an empty ResValue also skips the lookup and
            ' keeps the old caption.
            If Not ResValue = Nothing Then
                Dim StrXPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim xmlNode As XmlNode = xmlDoc.SelectSingleNode(StrXPath)
                If Not IsNothing(xmlNode) Then
                    Dim xmlCtrlCaption As XmlNodeList = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlCtrlCaption.Count > 0 Then
                        xmlCtrlCaption.Item(0).InnerText = ResValue
                        blnSetCaptn = True
                    End If
                End If
            End If
            If blnSetCaptn = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies pairs from the evOMSessionValue column into Session. The expected format is
    ''' "key|value,key|value", so "A|1,B|2" sets Session("A")="1" and Session("B")="2". Empty
    ''' entries and entries with an empty key are skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            If Not FnRtnColValue("evOMSessionValue") = "" Then
                Dim arrStrings() As String = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Dim i As Integer
                For i = 0 To arrStrings.Length - 1
                    If Not arrStrings(i) = "" Then
                        Dim arrStrings1(2) As String
                        ' The array declared above is replaced by the Split result, so an entry
                        ' with no "|" has no element 1 and raises an exception, which is rethrown.
                        arrStrings1 = FnSplit(arrStrings(i), "|")
                        If Not arrStrings1(0) = "" Then Session(arrStrings1(0)) = arrStrings1(1)
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            FnSplit = Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Maps a control id to the list-purpose code used to fill it; ids not listed here are ignored.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOAccType"
                    FnFillcombo(CBOAccType, "AcctTyp")
                Case "CBOSplAcctType"
                    FnFillcombo(CBOSplAcctType, "SPLACTYPE")
                Case "CBOonMaturity"
                    FnFillcombo(CBOonMaturity, "Renew")
                Case "CBOPayModeID"
                    FnFillcombo(CBOPayModeID, "PAYMODEFD")
                Case "CBOPrdSplRateID"
                    FnFillcombo(CBOPrdSplRateID, "SplRt")
                Case "CKLChargeID"
                    FnFillChkList(CKLChargeID, "pchrge", HDNCharge)
                Case "CBOIntDev"
                    FnFillcombo(CBOIntDev, "IntDv")
            End Select
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' HdnDynTlBrChange holds a "#"-separated value whose first part is a toolbar mode. On the
    ''' normal path, a value whose mode differs from ToolTxt is moved into ViewState and the hidden
    ''' field is cleared. On the error path, a stored value whose mode matches ToolTxt is put back
    ''' into the hidden field and removed from ViewState.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                If Not HdnDynTlBrChange.Value = "" Then
                    Dim strarr() As String
                    strarr = Split(HdnDynTlBrChange.Value, "#")
                    If Not strarr(0) = ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' A missing ViewState entry is Nothing, and Nothing <> "" is False in VB, so this
                ' branch is skipped.
                If ViewState("DynTlBar") <> "" Then
                    Dim Arr() As String
                    Arr = Split(ViewState("DynTlBar"), "#")
                    If Arr(0) = ToolTxt.Value Then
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
    ''' Stores the raw selection in HdnCtrl, clears all selections, then selects the first item
    ''' whose Value equals each "|"-separated piece. For example, "A|C" against items A, B and C
    ''' selects A and C; pieces with no matching item are ignored.
    ''' </summary>
    Function FnSetToChkLst(ByVal ChkLstCtrl As CheckBoxList, ByVal SelectedItems As String, ByVal HdnCtrl As HtmlInputHidden)
        Try
            Dim ArrVal() As String
            Dim intArryLen, IntLoop, j As Integer
            HdnCtrl.Value = SelectedItems
            ArrVal = Split(SelectedItems, "|")
            ChkLstCtrl.ClearSelection()
            intArryLen = ArrVal.Length - 1
            For IntLoop = 0 To intArryLen
                For j = 0 To ChkLstCtrl.Items.Count - 1
                    If (ArrVal(IntLoop) = ChkLstCtrl.Items(j).Value) Then
                        ChkLstCtrl.Items(j).Selected = True
                        Exit For
                    End If
                Next
            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The current selection is read before the items are replaced, so it can be reapplied to the
    ''' new list.
    ''' </summary>
    Private Function FnFillChkList(ByVal ctrlName As CheckBoxList, ByVal strPurpose As String, ByVal HdnCtrl As HtmlInputHidden)
        Try
            Dim dsMsgs As DataSet
            Dim IntLen As Integer
            Dim StrSelVal As String
            StrSelVal = ""
            StrSelVal = FnGetFromChkLst(ctrlName)
            ' evDateTime is updated before the request XML is built from ColnEntVar and dsFlds.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsMsgs = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If dsMsgs.Tables.Count > 0 Then
                With dsMsgs.Tables(0)
                    ' The list is only cleared when rows come back, so an empty result leaves the
                    ' existing items in place.
                    If .Rows.Count > 0 Then
                        ctrlName.Items.Clear()
                        For IntLen = 0 To .Rows.Count - 1
                            ' With two or more columns, column 0 is the text and column 1 the
                            ' value; with a single column, column 0 is used for both.
                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New System.Web.UI.WebControls.ListItem(.Rows(IntLen).Item(0), .Rows(IntLen).Item(1)))
                            Else
                                ctrlName.Items.Add(New System.Web.UI.WebControls.ListItem(.Rows(IntLen).Item(0), .Rows(IntLen).Item(0)))
                            End If
                        Next
                    End If
                End With
            End If
            If Not StrSelVal = "" Then
                FnSetToChkLst(ctrlName, StrSelVal, HdnCtrl)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Parses the XML string into a DataSet and maps every column of the first table as an element,
    ''' so attribute-style data is written as child elements. GetXml serialises the whole DataSet,
    ''' not only the first table. Blank input returns "".
    ''' </summary>
    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        Try
            If Not Trim(HdnCtlName) = "" Then
                Dim Ds As New DataSet
                Dim clmn As DataColumn
                Ds = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each clmn In Ds.Tables(0).Columns
                    clmn.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = Ds.Tables(0).DataSet.GetXml
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike FnFillChkList, this always clears the list and adds a "&lt;Select&gt;" item with
    ''' value "", even when no rows come back. It then reselects the previously selected value if it
    ''' is still present.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim dsMsgs As DataSet
            Dim IntLen As Integer
            Dim strSelText As String = "<Select>"
            Dim strSelValue As String = ""
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsMsgs = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If Not IsNothing(ctrlName.SelectedItem) Then
                strSelText = ctrlName.SelectedItem.Text
                strSelValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New System.Web.UI.WebControls.ListItem("<Select>", ""))
            If dsMsgs.Tables.Count > 0 Then
                With dsMsgs.Tables(0)
                    If .Rows.Count > 0 Then
                        For IntLen = 0 To .Rows.Count - 1
                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New System.Web.UI.WebControls.ListItem(.Rows(IntLen).Item(0), .Rows(IntLen).Item(1)))
                            Else
                                ctrlName.Items.Add(New System.Web.UI.WebControls.ListItem(.Rows(IntLen).Item(0), .Rows(IntLen).Item(0)))
                            End If
                        Next
                    End If
                End With
            End If
            ' If nothing was selected before, strSelValue is "", which matches the "<Select>"
            ' item.
            Dim selItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strSelValue, "String"))
            If Not selItem Is Nothing Then selItem.Selected = True
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same conversion as FnChangeAttribute: element mapping for the first table's columns,
    ''' serialisation of the whole DataSet, and "" for blank input.
    ''' </summary>
    Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String
        Try
            If Not Trim(HdnCtlName) = "" Then
                Dim Ds As New DataSet
                Dim clmn As DataColumn
                Ds = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each clmn In Ds.Tables(0).Columns
                    clmn.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = Ds.Tables(0).DataSet.GetXml
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Joins the values of the selected items with "|", the same format FnSetToChkLst splits, e.g.
    ''' selected A and C give "A|C"; nothing selected gives "".
    ''' </summary>
    Public Function FnGetFromChkLst(ByVal ChkLstCtrl As CheckBoxList) As String
        Try
            Dim i As Integer
            Dim SelItem As String = ""
            For i = 0 To (ChkLstCtrl.Items.Count) - 1
                If ChkLstCtrl.Items(i).Selected = True Then
                    If Trim(SelItem) = "" Then
                        SelItem = ChkLstCtrl.Items(i).Value
                    Else
                        SelItem = Trim(SelItem) & "|" & ChkLstCtrl.Items(i).Value
                    End If
                End If
            Next
            Return SelItem
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits KeyWords by StrSeperator. Pieces 3, 4 and 5 fill the branch, product and account
    ''' fields, but only those pieces that exist. Piece 2 chooses the toolbar mode.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim IntLoop As Integer
        Dim ArrKeys() As String
        Try
            ArrKeys = Split(KeyWords, StrSeperator)
            For IntLoop = 3 To ArrKeys.Length - 1
                Select Case IntLoop
                    Case 3
                        TXTBrID.Text = ArrKeys(3)
                    Case 4
                        LBLPrdID.Text = ArrKeys(4)
                    Case 5
                        TXTAcctID.Text = ArrKeys(5)
                End Select
            Next
            ' Fewer than three pieces set ToolTxt to "Z" without calling FnToolbarActions.
            If ArrKeys.Length > 2 Then
                Select Case ArrKeys(2)
                    ' Mode "C" is stored in ToolTxt as "C", but the toolbar actions run as "M".
                    Case "C"
                        ToolTxt.Value = ArrKeys(2)
                        FnToolbarActions("M", True)
                    ' An empty mode piece is treated as "Z" for both ToolTxt and the toolbar
                    ' actions.
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = ArrKeys(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function
End Class

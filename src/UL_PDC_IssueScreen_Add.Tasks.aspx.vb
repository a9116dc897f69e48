' Manages a cheque-entry page's editable fields and its round trips to a server-side handler. The
' execute, print, UI-event and page-init methods follow one pattern: stamp evDateTime, serialise
' ColnEntVar and dsFlds to XML, send it through objOMan, load the returned XML back into the same
' objects, then call FnExecuteTask. FnExecuteTask reads evTaskName from the refreshed data, so it
' has to run after the reply is loaded. Task names are pipe-separated, and each one becomes both a
' client script call and a server task call.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Web.Mail
Imports System.IO.StringReader
Imports TBSSecurity


Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

    '***** Declaring the Variable for Dataflow Function *******'

    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            ' On a child page, every parent-form control group is disabled whatever the flag says.
            ' Otherwise the parent's non-key groups follow the flag and its key groups get the
            ' inverse, so key and non-key fields are never editable at the same time.
            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            ' The page's own controls get the same key/non-key split whether or not it is a child
            ' page. For example, ShwNonKeyflds=True enables the detail groups and disables the key
            ' groups.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Focus moves to the first control of whichever group was just enabled. Passing
            ' IsSetFocus=False leaves focus where it is.
            If IsSetFocus Then
                If ShwNonKeyflds Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                ' Both branches do the same check. Focus is set only when TXTBrID is enabled, so a
                ' disabled key field is skipped.
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            Else
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnExecuteValues()
        Dim strOutTuple() As String
        Try
            ' The dataset is filled from the current control values first, so the serialised XML
            ' reflects what the user entered.
            Call FnAssignToDataset()
            ' The timestamp is the date in Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay.ToString in hh:mm:ss.fffffff form, e.g. "<date>  14:05:30.1234567".
            Call FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' The handler returns a string array. Element 1 is the reply XML, which is parsed
            ' below; element 0 becomes this method's return value.
            strOutTuple = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply is parsed back into ColnEntVar and dsFlds, using StrRtnErrMsg and
            ' StrDetXmlSchema. Everything read afterwards, including evTaskName, comes from this
            ' refreshed state.
            objXmlMsg.FuncGetXMLString(strOutTuple(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strOutTuple(0)
            ' This must follow the parse, because FnExecuteTask reads the task list from the
            ' refreshed dataset.
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    Public Function FnPrintValues()
        Dim strOutTuple() As String
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' Same sequence and same FnSetToDB call as FnExecuteValues. Only the method name
            ' differs.
            strOutTuple = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutTuple(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strOutTuple(0)
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim strOutTuple() As String
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' The control name and event name travel with the XML, so the handler's reply can
            ' depend on which UI event fired.
            strOutTuple = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutTuple(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = strOutTuple(0)
            Call FnExecuteTask()
        Catch Ex As Exception
            Throw
        End Try
    End Function

    Public Function FnPageInitFuncs() As String
        Dim strOutTuple() As String
        Try
            ' FnAssignToDataset is not called here, so the dataset is sent as it already stands
            ' rather than being refreshed from the controls.
            Call FnChangeColValues("evDateTime", Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            strOutTuple = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutTuple(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = strOutTuple(0)
            Call FnExecuteTask()
        Catch Ex As Exception
            Throw
        End Try
    End Function

    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim StrDyntask As String
            ' An empty Value still splits into one empty element, so the loop runs once. With
            ' Value "A|B" and FnName "FnExecuteTasks", the result is
            ' "FnExecuteTasks('A');FnExecuteTasks('B');".
            Dim Strsplit() As String = Split(Value, "|")
            Dim Tempint As Integer
            Dim SrcTaskCnt As Integer
            ' The upper bound is Length - 1 and the For loop includes it, so every split element
            ' is visited.
            SrcTaskCnt = Strsplit.Length - 1

            For Tempint = 0 To SrcTaskCnt
                If Not FnName = "" Then
                    StrDyntask = StrDyntask & FnName & "('" & Strsplit(Tempint) & "');"
                Else
                    Call FnExeCuteServerTasks(Strsplit(Tempint))
                End If
            Next
            Return StrDyntask
        Catch
            Throw
        End Try
    End Function

    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Dim strTaskScripts As String
        Try
            ' The task list is stored in ViewState under ScrTaskName and read back from there for
            ' both passes below.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' An empty evTaskName means there is no task, so no script is registered and no server
            ' tasks are called.
            If ViewState("ScrTaskName") <> "" Then
                strTaskScripts = "<SCRIPT language='javascript'>" & Me.FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' The two script keys are distinct, so a regular call and a call with IsFromPB can
                ' each register a script in the same request. RegisterStartupScript keeps only the
                ' first script registered under a given key.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", strTaskScripts)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strTaskScripts)
                End If
                ' A second pass over the same names with an empty FnName runs each task on the
                ' server after the client script is queued.
                Call Me.FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                Call AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnXMLforCaption() As String
        Try
            ' Each Table element pairs a PageCtlName with the caption to show for it. Some names
            ' repeat (BankDetails), and some captions are shared across names (EMI Amount).
            Return ("<DETAIL>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Amount</PageCtlName>    <PageCtlCaption>Individual Cheque Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BankDetails</PageCtlName>    <PageCtlCaption>Bank Details</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BankDetails</PageCtlName>    <PageCtlCaption>BankDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BankName</PageCtlName>    <PageCtlCaption>DraweeBank Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Cheque</PageCtlName>    <PageCtlCaption>Cheque</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChequeDetails</PageCtlName>    <PageCtlCaption>ChequeDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChequeDt</PageCtlName>    <PageCtlCaption>From Cheque Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChequeNo</PageCtlName>    <PageCtlCaption>Cheque No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChequeStatus</PageCtlName>    <PageCtlCaption>Cheque Status</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChequeType</PageCtlName>    <PageCtlCaption>ChequeType</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Details</PageCtlName>    <PageCtlCaption>Details</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DraweeBranch</PageCtlName>    <PageCtlCaption>Branch Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EMIAmt</PageCtlName>    <PageCtlCaption>EMI Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>FromChequeNo</PageCtlName>    <PageCtlCaption>From ChequeNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MemLName</PageCtlName>    <PageCtlCaption>Applicant Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Multi_Bank</PageCtlName>    <PageCtlCaption>Multi Bank</PageCtlCaption>  </Table>  <Table>    <PageCtlName>No_Bank</PageCtlName>    <PageCtlCaption>No. Of Bank</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprBrId</PageCtlName>    <PageCtlCaption>OprBrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDC_Amount</PageCtlName>    <PageCtlCaption>EMI Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDC_BnkName</PageCtlName>    <PageCtlCaption>DraweeBank Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDC_Chequeno</PageCtlName>    <PageCtlCaption>Cheque No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDC_ChequeStatus</PageCtlName>    <PageCtlCaption>PDC_ChequeStatus</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDC_ChequeType</PageCtlName>    <PageCtlCaption>PDC_ChequeType</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDC_ChqDt</PageCtlName>    <PageCtlCaption>From  Cheque Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDC_DraweeBranch</PageCtlName>    <PageCtlCaption>PDC_DraweeBranch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDCReceiptDt</PageCtlName>    <PageCtlCaption>PDCReceipt Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PDCReceiptRefNo</PageCtlName>    <PageCtlCaption>PDCReceiptRefNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Post Dated Cheque</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ToChequeNo</PageCtlName>    <PageCtlCaption>To ChequeNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TotalChequeAmount</PageCtlName>    <PageCtlCaption>Total Cheque Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TotalPDCChequeAmount</PageCtlName>    <PageCtlCaption>Total PDCCheque Amount</PageCtlCaption>  </Table></DETAIL>")
        Catch
            Throw
        End Try
    End Function

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

End Class

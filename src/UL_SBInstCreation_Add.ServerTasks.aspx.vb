Imports System.Web
Imports System.Web.Services
Imports System.Xml.XPath
Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTUtils
Imports System.Math
Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds the caption list for this page as one XML string. The root is DETAIL, with one Table
    ''' element per screen control. Each Table holds a PageCtlName followed by the PageCtlCaption
    ''' shown for that control.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        ' The body only joins fixed string literals, so nothing in it reads input, and the Try
        ' exists just to hand any failure straight back through its Catch. The result is a single
        ' string with one DETAIL root, and the spaces between elements are whitespace text only. A
        ' reader using System.Xml.XPath can fetch a caption by name: the path
        ' //Table[PageCtlName='AcctID']/PageCtlCaption yields "Account ID". Names are matched
        ' exactly and by case, so "acctid" finds nothing. Close names stay separate entries:
        ' GuardBr_ID and GuardBrID, or NomAddr and NomAddrs. Inner spacing is kept too, so the
        ' Nomin_BrID caption holds two spaces.
        Try
            ' Captions are pasted in as raw element text. A caption containing & or < must be
            ' written as &amp; or &lt;, or the returned string is no longer well-formed XML. Text
            ' is kept verbatim, so the trailing space in the Remarks caption is part of its value.
            Return "<DETAIL>" & _
               "  <Table>" & _
                      "    <PageCtlName>AcctBrID</PageCtlName>" & _
                      "    <PageCtlCaption>Customer Branch ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>AcctCyID</PageCtlName>" & _
                      "    <PageCtlCaption>Account Currency</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>AcctID</PageCtlName>" & _
                      "    <PageCtlCaption>Account ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>AcctLvlAddr</PageCtlName>" & _
                      "    <PageCtlCaption>Account Level Addr.</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>AcctStatmnt</PageCtlName>" & _
                      "    <PageCtlCaption>Account Statement</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>AccType</PageCtlName>" & _
                      "    <PageCtlCaption>Mode of Operation</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>AltID</PageCtlName>" & _
                      "    <PageCtlCaption>Alternate ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>ApplicantAdd</PageCtlName>" & _
                      "    <PageCtlCaption>ApplicantAdd</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>ApplnAddr</PageCtlName>" & _
                      "    <PageCtlCaption>Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>ApplnLName</PageCtlName>" & _
                      "    <PageCtlCaption>Nominee Name</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>ApplntLName</PageCtlName>" & _
                      "    <PageCtlCaption>Name</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>AppSign</PageCtlName>" & _
                      "    <PageCtlCaption>Signature</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>AreaCd</PageCtlName>" & _
                      "    <PageCtlCaption>Area Code</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>BrID</PageCtlName>" & _
                      "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>BusnsDate</PageCtlName>" & _
                      "    <PageCtlCaption>Business Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>ChargeID</PageCtlName>" & _
                      "    <PageCtlCaption>Charges</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>CusID</PageCtlName>" & _
                      "    <PageCtlCaption>Customer/Folio NO</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>DDCNo</PageCtlName>" & _
                      "    <PageCtlCaption>DDC No.</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>DDCReq</PageCtlName>" & _
                      "    <PageCtlCaption>DDCReq</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>DeliveryMode</PageCtlName>" & _
                      "    <PageCtlCaption>Delivery Mode</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>DepDt</PageCtlName>" & _
                      "    <PageCtlCaption>Account Opening On</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>DepositDetails</PageCtlName>" & _
                      "    <PageCtlCaption>DepositDetails</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>DOB_CUS_tCusMst</PageCtlName>" & _
                      "    <PageCtlCaption>DOB/Company Incorporation Date</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>DOB_DEP_tApplntNomneeDetl</PageCtlName>" & _
                      "    <PageCtlCaption>Nominee DOB</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>GuardBr_ID</PageCtlName>" & _
                      "    <PageCtlCaption>Nomniee Guardian Branch</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>GuardBrID</PageCtlName>" & _
                      "    <PageCtlCaption>Guardian Branch</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>GuardID_DEP_tAcctGuardLnk</PageCtlName>" & _
                      "    <PageCtlCaption>Guardian Cust. ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>GuardID_DEP_tNominGuardnLnk</PageCtlName>" & _
                      "    <PageCtlCaption>Nominee Guardian ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>GuardnReln</PageCtlName>" & _
                      "    <PageCtlCaption>Relationship with Minor</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>HDNAddr</PageCtlName>" & _
                      "    <PageCtlCaption>HDNAddr</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>HdnCharge</PageCtlName>" & _
                      "    <PageCtlCaption>HdnCharges</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>HdnDate</PageCtlName>" & _
                      "    <PageCtlCaption>Hdndate</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>HdnNom</PageCtlName>" & _
                      "    <PageCtlCaption>HdnNom</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>HdnSettlemt</PageCtlName>" & _
                      "    <PageCtlCaption>HdnSettlemt</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>IfExists</PageCtlName>" & _
                      "    <PageCtlCaption>To select existing Nominee</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>Initial_DEP_tApplntNomneeDetl</PageCtlName>" & _
                      "    <PageCtlCaption>Initial</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>IntDev</PageCtlName>" & _
                      "    <PageCtlCaption>Interest Deviation</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>IntDevPerc</PageCtlName>" & _
                      "    <PageCtlCaption>Interest Deviation%</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>InterestrateDetails</PageCtlName>" & _
                      "    <PageCtlCaption>InterestrateDetails</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>intparam</PageCtlName>" & _
                      "    <PageCtlCaption>Interest parameters</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>IntroducerAdd</PageCtlName>" & _
                      "    <PageCtlCaption>IntroducerAdd</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>IsDDCNo</PageCtlName>" & _
                      "    <PageCtlCaption>IsDDCNo</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>IsMinor</PageCtlName>" & _
                      "    <PageCtlCaption>Is Nominee Minor</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>MemLName</PageCtlName>" & _
                      "    <PageCtlCaption>Guardian Name</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>MinBalnWaiver</PageCtlName>" & _
                      "    <PageCtlCaption>MinBalnWaiver</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>MinorApplicantDetails</PageCtlName>" & _
                      "    <PageCtlCaption>MinorApplicantDetails</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>MnuID</PageCtlName>" & _
                      "    <PageCtlCaption>MenuID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>NomAddr</PageCtlName>" & _
                      "    <PageCtlCaption>NomAddr</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>NomAddrs</PageCtlName>" & _
                      "    <PageCtlCaption>Nominee Address</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>Nomin_BrID</PageCtlName>" & _
                      "    <PageCtlCaption>Nominee  Branch</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>NominDtls</PageCtlName>" & _
                      "    <PageCtlCaption>NominDtls</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>NomineeDetails</PageCtlName>" & _
                      "    <PageCtlCaption>NomineeDetails</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>NomineeGuardianDetails</PageCtlName>" & _
                      "    <PageCtlCaption>NomineeGuardianDetails</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>NominID</PageCtlName>" & _
                      "    <PageCtlCaption>Nominee ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>NominReln</PageCtlName>" & _
                      "    <PageCtlCaption>Nominee Relationship</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>NoofAllowPersn</PageCtlName>" & _
                      "    <PageCtlCaption>No. of P.A Holders</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>OprtnBranch</PageCtlName>" & _
                      "    <PageCtlCaption>OprtnBranch</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>PanNo</PageCtlName>" & _
                      "    <PageCtlCaption>PAN No.</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>param</PageCtlName>" & _
                      "    <PageCtlCaption>param</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>PGCaption</PageCtlName>" & _
                      "    <PageCtlCaption>Savings bank</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>PrdID</PageCtlName>" & _
                      "    <PageCtlCaption>Product ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>PrdSplRateID</PageCtlName>" & _
                      "    <PageCtlCaption>Special Rates</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>RateofInt</PageCtlName>" & _
                      "    <PageCtlCaption>Rate of Interest</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>RelnID</PageCtlName>" & _
                      "    <PageCtlCaption>Relationship with Nominee</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>Remarks</PageCtlName>" & _
                      "    <PageCtlCaption>Remarks </PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>ROI</PageCtlName>" & _
                      "    <PageCtlCaption>Net rate of Interest</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>ScrMVal</PageCtlName>" & _
                      "    <PageCtlCaption>Screenmain</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>SettlemntPur</PageCtlName>" & _
                      "    <PageCtlCaption>Settlement Purpose</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>SpecialRateInstructions</PageCtlName>" & _
                      "    <PageCtlCaption>SpecialRateInstructions</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>SplAcctType</PageCtlName>" & _
                      "    <PageCtlCaption>Spl.Account Type</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                      "    <PageCtlName>Title_DEP_tApplntNomneeDetl</PageCtlName>" & _
                      "    <PageCtlCaption>Title</PageCtlCaption>" & _
                      "  </Table>" & _
       "</DETAIL>"

        Catch
            ' A bare Throw passes the same exception on with its original stack trace, so callers
            ' see any failure as if there were no Try block.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Dispatches a named server-side screen task. None of the listed task names has any statements
    ''' under it, and a name that matches no Case leaves the Select without error. As a result, a
    ''' call changes nothing on the page. Nothing is ever assigned to the function result, so
    ''' callers get Nothing back.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        ' The function has no As clause, so its declared return type is Object and the value
        ' handed back is Nothing. VB compares a Nothing string as if it were an empty string. A
        ' Nothing TaskName therefore matches none of the non-empty labels and passes through
        ' without an exception, and "" behaves the same way. The Try covers only the Select, which
        ' holds no statements, so the Catch below has nothing in this body that can raise.
        Try
            ' Matching follows the file's Option Compare setting. Under the default binary
            ' compare, a task name must match a label exactly, including case and the inner space:
            ' "hide grid" or "HideGrid" would match nothing.
            Select Case TaskName

                ' The six labels below are the task names this dispatcher recognises. Work for a
                ' task goes under its label, and only the first matching Case runs.
                Case "Disable NomID"

                ' "Enable NomID" and "Disable NomID" differ only in their first word, and each is
                ' a separate branch. VB Case blocks never fall through, so the empty "Disable
                ' NomID" block ends the Select and does not run on into this one. Code added under
                ' either label runs for that exact name alone.
                Case "Enable NomID"

                ' "Hide Grid" and "Show Grid" form a pair of labels with no shared state between
                ' them. Each branch starts from whatever page state the caller left. Under binary
                ' compare, a name with extra blanks such as "Hide Grid " or "Hide  Grid" matches
                ' neither label and leaves the Select untouched.
                Case "Hide Grid"

                ' A call with "Minor Account" lands here and leaves the Select at once. The page
                ' keeps its state, and the function result stays Nothing, the same as for an
                ' unknown name. A caller cannot tell this label apart from a miss by the returned
                ' value.
                Case "Minor Account"

                ' Labels are checked from top to bottom, but all six strings are distinct, so
                ' their order decides nothing. Moving "Show Grid" above "Hide Grid" would not
                ' change which branch a given name reaches.
                Case "Show Grid"

                ' "Show IsMinor" is the last label, and no Case Else follows it. Any name that
                ' passes every label, including a misspelt one such as "Show Isminor", leaves the
                ' Select without running anything and without raising an error.
                Case "Show IsMinor"

            End Select

        Catch
            ' Rethrows unchanged, keeping the original stack trace for the caller.
            Throw
        End Try
    End Function


End Class

Imports TTSharedUI
Imports TTDataAccessVB
Imports System.Data.SqlClient
Imports System.Web
Imports TTDEAPI
Imports TTDEOB.common
Imports TTDEAPI.MD
Imports TT.BusinessRules
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTText.client
Partial Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns the page's field captions as one XML string. It has a DETAIL root with one Table per
    ''' control, pairing PageCtlName with the display text in PageCtlCaption. The layout is sketched
    ''' in the comment below the Return.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        ' The caption set is one string literal, so editing a caption or adding a control means
        ' editing this literal and nothing else in the method. A caption holding "&" or "<" must
        ' be written as "&amp;" or "&lt;", or a consumer parsing the string as XML will fail;
        ' characters already used here, such as "%", "/" and ".", need no escaping. XML parsers
        ' ignore whitespace between elements, so the run-together AreaCd entry at the end reads
        ' the same as the spaced ones. Each Table carries both child elements, even where the
        ' caption repeats the name, as with HDNAddr or MnuID.
        Try
            ' Each PageCtlName has to match a control's name exactly, so renaming a control means
            ' renaming its entry here. Several names differ only slightly and must be kept apart:
            ' GuardBr_ID (nominee guardian branch) versus GuardBrID (guardian branch), the two
            ' GuardID_DEP_ entries (account guardian versus nominee guardian), and ApplnLName
            ' (nominee name) versus ApplntLName (name).
            Return "<DETAIL>  <Table>    <PageCtlName>AcctBrID</PageCtlName>    <PageCtlCaption>Customer Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctCyID</PageCtlName>    <PageCtlCaption>Account currency</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctLvlAddr</PageCtlName>    <PageCtlCaption>Account.Level Addr.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AccType</PageCtlName>    <PageCtlCaption>Mode of Operation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AltID</PageCtlName>    <PageCtlCaption>Alternate ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplicantAdd</PageCtlName>    <PageCtlCaption>ApplicantAdd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplnAddr</PageCtlName>    <PageCtlCaption>Address</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplnLName</PageCtlName>    <PageCtlCaption>Nominee Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplntLName</PageCtlName>    <PageCtlCaption>Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Appsign</PageCtlName>    <PageCtlCaption>signature</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BusnsDate</PageCtlName>    <PageCtlCaption>Business Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChargeID</PageCtlName>    <PageCtlCaption>Charges</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CusID</PageCtlName>    <PageCtlCaption>Customer/Folio NO</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DDCNo</PageCtlName>    <PageCtlCaption>DDC No.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepAmt</PageCtlName>    <PageCtlCaption>Deposit  Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepDt</PageCtlName>    <PageCtlCaption>Account Opening On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepEffDt</PageCtlName>    <PageCtlCaption>Account Effective On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepositDetails</PageCtlName>    <PageCtlCaption>DepositDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DOB_CUS_tCusMst</PageCtlName>    <PageCtlCaption>DOB/Company Incorporation Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DOB_DEP_tApplntNomneeDetl</PageCtlName>    <PageCtlCaption>Nominee DOB</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardBr_ID</PageCtlName>    <PageCtlCaption>Nominee Guardian Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardBrID</PageCtlName>    <PageCtlCaption>Guardian Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardID_DEP_tAcctGuardLnk</PageCtlName>    <PageCtlCaption>Guardian Cust. ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardID_DEP_tNominGuardnLnk</PageCtlName>    <PageCtlCaption>Nominee Guardian ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardnReln</PageCtlName>    <PageCtlCaption>Relationship with Minor</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HDNAddr</PageCtlName>    <PageCtlCaption>HDNAddr</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HDNCharge</PageCtlName>    <PageCtlCaption>HDNCharge</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HdnNom</PageCtlName>    <PageCtlCaption>HdnNom</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IfExists</PageCtlName>    <PageCtlCaption>To Select Existing Nominee</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Initial_DEP_tApplntNomneeDetl</PageCtlName>    <PageCtlCaption>Initial</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InstallAmt</PageCtlName>    <PageCtlCaption>Install. Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntDev</PageCtlName>    <PageCtlCaption>Interest Deviation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntDevPerc</PageCtlName>    <PageCtlCaption>Interest Deviation %</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InterestRateDetails</PageCtlName>    <PageCtlCaption>InterestRateDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>intparam</PageCtlName>    <PageCtlCaption>Interest Parameters</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsDDCNo</PageCtlName>    <PageCtlCaption>IsDDCNo</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsMinor</PageCtlName>    <PageCtlCaption>Is Nominee Minor</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatAmt</PageCtlName>    <PageCtlCaption>Maturity Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatDt</PageCtlName>    <PageCtlCaption>Maturity Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatReq</PageCtlName>    <PageCtlCaption>MatReq</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MaturityAmt</PageCtlName>    <PageCtlCaption>Maturity Amount Calc.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MaturityDetails</PageCtlName>    <PageCtlCaption>MaturityDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MemLName</PageCtlName>    <PageCtlCaption>Guardian Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MinorApplicantDetails</PageCtlName>    <PageCtlCaption>MinorApplicantDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MnuID</PageCtlName>    <PageCtlCaption>MnuID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NomAddr</PageCtlName>    <PageCtlCaption>NomAddr</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NomAddrs</PageCtlName>    <PageCtlCaption>Nominee Address</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Nomin_BrID</PageCtlName>    <PageCtlCaption>Nominee Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NominDtls</PageCtlName>    <PageCtlCaption>NominDtls</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NomineeDetails</PageCtlName>    <PageCtlCaption>NomineeDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NomineeGuardianDetails</PageCtlName>    <PageCtlCaption>NomineeGuardianDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NominID</PageCtlName>    <PageCtlCaption>Nominee ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NominReln</PageCtlName>    <PageCtlCaption>Nominee Relationship</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NoofAllowPersn</PageCtlName>    <PageCtlCaption>No.of P.A Holders</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnBranch</PageCtlName>    <PageCtlCaption>OprtnBranch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PanNo</PageCtlName>    <PageCtlCaption>PAN No.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>param</PageCtlName>    <PageCtlCaption>param</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerdMnth</PageCtlName>    <PageCtlCaption>Install.Period in Months</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Recurring Deposits</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdSplRateID</PageCtlName>    <PageCtlCaption>Special Rates</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RateofInt</PageCtlName>    <PageCtlCaption>Rate of Interest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RelnID</PageCtlName>    <PageCtlCaption>Relationship with Nominee</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ROI</PageCtlName>    <PageCtlCaption>Net Rate Of Interest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Screenmain</PageCtlName>    <PageCtlCaption>Screenmain</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ScreenMenuID</PageCtlName>    <PageCtlCaption>ScreenMenuID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ScrMVal</PageCtlName>    <PageCtlCaption>ScrMVal</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SpecialrateInstructions</PageCtlName>    <PageCtlCaption>SpecialrateInstructions</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SplAcctType</PageCtlName>    <PageCtlCaption>Spl.Account. Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Title_DEP_tApplntNomneeDetl</PageCtlName>    <PageCtlCaption>Title</PageCtlCaption>  </Table><Table>    <PageCtlName>AreaCd</PageCtlName>    <PageCtlCaption>AreaCode</PageCtlCaption>  </Table></DETAIL>"
            '---Structure of Caption for  Language specified*********
            '<DETAIL>
            '  <Table> 
            '    <PageCtlName>TextBox1</PageCtlName>
            '    <PageCtlCaption>Caption for TextBox1</PageCtlCaption>
            '  </Table>
            '  <Table>
            '    <PageCtlName>TextBox2</PageCtlName>
            '    <PageCtlCaption>Caption for TextBox2</PageCtlCaption>
            '  </Table>
            '</DETAIL>
        Catch ex As Exception
            ' A bare Throw passes the same exception on with its original stack trace, which Throw
            ' ex would reset.
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Runs a named page task. Names are compared as whole strings, so "Show Grid" and "Show
    ''' GridModify" are separate tasks. A name that matches no Case falls through without error. No
    ''' branch assigns a result, so the function returns Nothing for every name.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String) As Object
        ' Exceptions raised inside the Select are caught and rethrown below, so callers see the
        ' same exception they would see without the Try and must handle it themselves.
        Try
            ' The match uses VB string equality. Under the default Option Compare Binary it is
            ' case-sensitive, so "show grid", or "Show Grid " with a trailing space, reaches no
            ' Case. A TaskName of Nothing compares equal to an empty string in VB, matches no
            ' label, and leaves the Select without raising an error. For example, "Show
            ' GridModify" is tested against each label in turn and fails "Show Grid" because the
            ' lengths differ. It stops at the "Show GridModify" label.
            Select Case TaskName
                ' Each label's body is empty, so a match runs no statements and control leaves the
                ' Select at once. Statements for a task belong between its label and the next
                ' Case.
                Case "Disable NomID"
                ' "Enable NomID" and "Disable NomID" differ only in their first word. Callers must
                ' pass the exact form, including the capitals in NomID, for either label to match.
                Case "Enable NomID"
                Case "Hide Grid"
                Case "Minor Account"
                ' Labels are whole-string constants, so at most one label can equal a given name,
                ' and their order decides nothing. Placing "Show GridModify" before or after "Show
                ' Grid" gives the same branch. Order would start to matter only if a Case with Is
                ' or To ranges were added, because Select Case runs the first Case that matches.
                Case "Show Grid"
                Case "Show GridModify"
                ' A label repeated further down would never be reached, because only the first
                ' matching Case runs. A new task therefore needs a name not already listed here.
                Case "Show IsMinor"
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class

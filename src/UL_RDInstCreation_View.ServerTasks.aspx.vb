Imports System.Text


Partial Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page


#Region "Captions"

    ''' <summary>
    ''' Returns this screen's caption table as one XML string. The root is DETAIL, and it holds one
    ''' Table element per control, with the control's name in PageCtlName and its display text in
    ''' PageCtlCaption. The pieces are plain appends with no escaping, so a caption added here must
    ''' not contain a bare &amp; or &lt;, or the result stops being well-formed XML.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        ' The Try wraps only Append calls that add fixed literals to a local builder, so no input
        ' can make the body fail. A failure here comes from the runtime itself, for example
        ' running out of memory, and the Catch below hands it on unchanged.
        Try
            ' The builder starts empty and nothing is appended before the DETAIL root, so the
            ' string carries no XML declaration and begins with the opening tag.
            Dim SbXMLTagGrids As New StringBuilder("")


            ' The leading spaces in each piece are only indentation, and no line breaks are
            ' appended, so the whole result is one line. Whitespace between elements carries no
            ' data in XML, so an uneven indent changes nothing.
            SbXMLTagGrids.Append("<DETAIL>")
            ' Each entry is four appends in a fixed order: open Table, PageCtlName,
            ' PageCtlCaption, close Table. Copying a whole four-append block is the simplest way
            ' to add an entry without leaving an element unbalanced. With 70 entries that makes
            ' 280 appends, plus the two for the DETAIL root.
            SbXMLTagGrids.Append("  <Table>")
            ' Each PageCtlName occurs once in this list; keep it unique when adding an entry,
            ' since two Table elements with one name would give that control two captions. Close
            ' names such as GuardBr_ID and GuardBrID, ApplnLName and ApplntLName, or MatAmt and
            ' MaturityAmt are separate entries with their own captions.
            SbXMLTagGrids.Append("    <PageCtlName>AcctBrID</PageCtlName>")
            ' AcctBrID and the later BrID are separate names with different captions. The first
            ' gives Customer Branch ID and the second gives Branch ID, so a caption change meant
            ' for one leaves the other as it is.
            SbXMLTagGrids.Append("    <PageCtlCaption>Customer Branch ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>AcctCyID</PageCtlName>")
            ' Caption text goes into the output exactly as written. No casing, trimming or
            ' translation is applied, so "Account currency" keeps its lower-case c.
            SbXMLTagGrids.Append("    <PageCtlCaption>Account currency</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' AcctID, AltID and CusID are three distinct names with three distinct captions.
            ' Removing one entry leaves the other two untouched, because entries never refer to
            ' each other.
            SbXMLTagGrids.Append("    <PageCtlName>AcctID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Account ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>AcctLvlAddr</PageCtlName>")
            ' Periods and spaces inside a caption need no escaping in XML element text.
            ' "Account.Level Addr." therefore passes through as is, unlike the two characters
            ' named in the summary.
            SbXMLTagGrids.Append("    <PageCtlCaption>Account.Level Addr.</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>AccType</PageCtlName>")
            ' The caption need not resemble the control name. AccType is shown as Mode of
            ' Operation, because the name only serves as the key and the caption is the text the
            ' entry supplies.
            SbXMLTagGrids.Append("    <PageCtlCaption>Mode of Operation</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>AltID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Alternate ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>ApplicantAdd</PageCtlName>")
            ' Where the caption repeats the control name, as here, the name itself is the text
            ' supplied for that control.
            SbXMLTagGrids.Append("    <PageCtlCaption>ApplicantAdd</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' ApplnAddr gives the caption Address, while NomAddrs further down gives Nominee
            ' Address. Both are separate keys even though their captions share a word.
            SbXMLTagGrids.Append("    <PageCtlName>ApplnAddr</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Address</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>ApplnLName</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Nominee Name</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>ApplntLName</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Name</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>Appsign</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Signature</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>BrID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Branch ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>ChargeID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Charges</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>CusID</PageCtlName>")
            ' The slash in "Customer/Folio NO" is an ordinary character in XML text, so it needs
            ' no escaping.
            SbXMLTagGrids.Append("    <PageCtlCaption>Customer/Folio NO</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>DDCNo</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>DDC No.</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>DepAmt</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Deposit Amount</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>DepDt</PageCtlName>")
            ' DepDt and DepEffDt are two date controls with different captions, Account Opening On
            ' and Account Effective On. Swapping the captions would swap what the two controls
            ' display, and nothing in this list would show the mistake.
            SbXMLTagGrids.Append("    <PageCtlCaption>Account Opening On</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>DepEffDt</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Account Effective On</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>DepositDetails</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>DepositDetails</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' The suffixes _CUS_tCusMst and _DEP_tApplntNomneeDetl keep two DOB controls apart.
            ' Each suffix is part of the name and must match exactly, so shortening either to DOB
            ' would merge two keys into one.
            SbXMLTagGrids.Append("    <PageCtlName>DOB_CUS_tCusMst</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>DOB/Company Incorporation Date</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>DOB_DEP_tApplntNomneeDetl</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Nominee DOB</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>GuardBr_ID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Nominee Guardian Branch</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>GuardBrID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Guardian Branch ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' These two guardian entries share the prefix GuardID_DEP_t and differ only after it.
            ' Their captions differ too, Guardian Cust.ID and Nominee Guardian ID.
            SbXMLTagGrids.Append("    <PageCtlName>GuardID_DEP_tAcctGuardLnk</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Guardian Cust.ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>GuardID_DEP_tNominGuardnLnk</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Nominee Guardian ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>GuardnReln</PageCtlName>")
            ' Three relationship entries sit in different places: GuardnReln gives Relationship
            ' with Minor, NominReln gives Nominee Relationship, and RelnID gives Relationship with
            ' Nominee. Each keeps its own caption even though two of the captions read alike.
            SbXMLTagGrids.Append("    <PageCtlCaption>Relationship with Minor</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' Names keep the exact casing written here. HDNAddr and HDNCharge are upper-case while
            ' HdnNom below is mixed-case, and each reaches the caller spelled as shown.
            SbXMLTagGrids.Append("    <PageCtlName>HDNAddr</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>HDNAddr</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>HDNCharge</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>HDNCharge</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>HdnNom</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>HdnNom</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>IfExists</PageCtlName>")
            ' IfExists is one of the entries whose caption differs from its name. The caption "If
            ' Nominee Exists" is the text returned for it.
            SbXMLTagGrids.Append("    <PageCtlCaption>If Nominee Exists</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>Initial_DEP_tApplntNomneeDetl</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Initial</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>InstallAmt</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Install. Amt.</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>IntDev</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Interest Deviation</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>IntDevPerc</PageCtlName>")
            ' The percent sign has no special meaning in XML text, so "Interest Deviation %" needs
            ' no escaping. IntDev and IntDevPerc stay separate keys.
            SbXMLTagGrids.Append("    <PageCtlCaption>Interest Deviation %</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>InterestRateDetails</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>InterestRateDetails</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            ' Captions need not be unique: both intparam and the later param entry carry the
            ' caption param, while their control names differ.
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>intparam</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>param</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>IntroducerAdd</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>IntroducerAdd</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>IsMinor</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>IsMinor</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>MatAmt</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Maturity Amount</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>MatDt</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Maturity Date</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>MaturityAmt</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Maturity Amt. Cal.</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>MaturityDetails</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>MaturityDetails</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' MemLName gives the caption Guardian Last Name. The caption is chosen per entry and
            ' need not follow from the name.
            SbXMLTagGrids.Append("    <PageCtlName>MemLName</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Guardian Last Name</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>MinorApplicantDetails</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>MinorApplicantDetails</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>MnuID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>MnuID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' NomAddr and NomAddrs differ by one letter. NomAddr returns its own name as caption
            ' and NomAddrs returns Nominee Address, so a typo in either name creates a new key
            ' instead of editing the old one.
            SbXMLTagGrids.Append("    <PageCtlName>NomAddr</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>NomAddr</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>NomAddrs</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Nominee Address</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' Nomin_BrID and NominID are separate keys with the captions Nominee Branch and
            ' Nominee ID. The underscore is part of the first name.
            SbXMLTagGrids.Append("    <PageCtlName>Nomin_BrID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Nominee Branch</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>NominDtls</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>NominDtls</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>NomineeDetails</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>NomineeDetails</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>NomineeGuardianDetails</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>NomineeGuardianDetails</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>NominID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Nominee ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>NominReln</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Nominee Relationship</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>NoofAllowPersn</PageCtlName>")
            ' The caption "No.of P.A Holders" has no space after the first period. It appears
            ' exactly like this in the output, because no spacing is added.
            SbXMLTagGrids.Append("    <PageCtlCaption>No.of P.A Holders</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>OprtnBranch</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>OprtnBranch</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' PanNo gives the caption "PAN No." The upper-case letters are part of the literal,
            ' since the code never changes case.
            SbXMLTagGrids.Append("    <PageCtlName>PanNo</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>PAN No.</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>param</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>param</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>PerdMnth</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Install.Period in Months</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' PGCaption is handled like every other entry, as a name with a caption. Its caption,
            ' Recurring Deposits, comes out of the same append sequence with no special treatment.
            SbXMLTagGrids.Append("    <PageCtlName>PGCaption</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Recurring Deposits</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>PrdID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Product ID</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>PrdSplRateID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Special Rates</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>RateofInt</PageCtlName>")
            ' The lower-case r in "rate of Interest" is returned as written. RateofInt and the
            ' later ROI are distinct keys with distinct captions.
            SbXMLTagGrids.Append("    <PageCtlCaption>rate of Interest</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>RelnID</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Relationship with Nominee</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>Remarks</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Remarks</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' ROI returns its own name as caption, while RateofInt above returns a spelled-out
            ' caption. Both are kept, so the two controls get different texts.
            SbXMLTagGrids.Append("    <PageCtlName>ROI</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>ROI</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>ScrMVal</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>ScrMVal</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>SpecialrateInstructions</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>SpecialrateInstructions</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            SbXMLTagGrids.Append("    <PageCtlName>SplAcctType</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Spl.Account Type</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            SbXMLTagGrids.Append("  <Table>")
            ' Title_DEP_tApplntNomneeDetl shares its suffix with the Initial_ and DOB_DEP_
            ' entries. The part before the suffix is what keeps these three keys apart.
            SbXMLTagGrids.Append("    <PageCtlName>Title_DEP_tApplntNomneeDetl</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>Title</PageCtlCaption>")
            SbXMLTagGrids.Append("  </Table>")
            ' Up to here the entries follow the control names roughly alphabetically. AreaCd is
            ' appended last, outside that order, so position in the list carries no meaning and a
            ' new entry may go anywhere before the closing DETAIL tag.
            SbXMLTagGrids.Append(" <Table>")
            ' AreaCd returns AreaCode as its caption. This is the last entry inside the root, so
            ' any new entry added after it must still come before the closing DETAIL append.
            SbXMLTagGrids.Append("    <PageCtlName>AreaCd</PageCtlName>")
            SbXMLTagGrids.Append("    <PageCtlCaption>AreaCode</PageCtlCaption>")
            ' This closes the Table opened just above. It leaves the count of open and close Table
            ' appends equal before the root is closed.
            SbXMLTagGrids.Append("  </Table>")
            ' Every Table opened above must be closed before this tag. One unclosed Table makes
            ' the whole string malformed, not just that caption.
            SbXMLTagGrids.Append("</DETAIL>")
            ' The text is rebuilt from scratch on every call; nothing is kept between requests.
            Return SbXMLTagGrids.ToString

        Catch ex As Exception
            ' Throw with no operand rethrows the same exception with its original stack trace, so
            ' the caller sees the failure as if there were no Try here.
            Throw
        End Try

    End Function
#End Region

#Region "Execute Server Tasks"
    ''' <summary>
    ''' Takes a task name and returns Object. No branch sets a return value, so the result is
    ''' Nothing for every task name.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String) As Object
        ' Matching follows the Option Compare setting in force for the file. Under the default
        ' Binary setting, "hide grid" does not match "Hide Grid", so the casing of the task name
        ' matters.
        Try
            ' Task names are matched as whole strings against the three cases. A name outside
            ' them, an empty string or Nothing matches no case, and no error is raised.
            Select Case TaskName
                ' A matched case has no statements, so control leaves the Select straight away and
                ' the function ends with its default result. Matching a name and matching no name
                ' lead to the same outcome.
                Case "Hide Grid"
                ' Cases are tested in order and only the first match runs. Because each case is
                ' empty, the order of the three names changes nothing.
                Case "Minor Account"
                ' Show Grid is the last case, and there is no Case Else. A task name that matches
                ' none of the three falls through without any branch running.
                Case "Show Grid"
            End Select
        Catch
            ' Rethrows the caught exception unchanged with its original stack trace, as in
            ' FnXMLforCaption.
            Throw
        End Try


    End Function
#End Region

End Class

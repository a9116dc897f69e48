-- Deposit account opening (UL_FDInstCreation_*, and the RD / SB screens that share OM_DepAcctCreation): the account by
-- branch, product and account id, its applicant's guardian, its charges, and the nominee grid rows (details, relation to
-- the account, the nominee's guardian), each by the account's keys and RecStatus.
CREATE TABLE DEP_tDepAcctMst (BrID text, PrdID text, AcctID text, DBrID text, DPrdID text, CBOINTTYPE text, CBOACTION text, DAcctID text,
    AgentID text, AltID text, AccType text, DAcctBrID text, AcctBrID text, DCusID text, CusID text, ApplntLName text, AcctLvlAddr text,
    SplAcctType text, NoofAllowPersn double precision, Remarks text, MULRejRemarks text, DepDt text, DepEffDt text, DAcctCyID text,
    AcctCyID text, DepAmt double precision, PerdMnth double precision, PerdDays double precision, AutoRenwl text, onMaturity text,
    PayModeID text, DDCNo text, PrdSplRateID text, IntDev text, IntDevPerc double precision, MatDt text, MatAmt text, IFSCCode text,
    BankName text, BrName text, IFSCAcctID text, TXTMICR text, TXTREF_NO text,
    ApplnAddr text, NomAddrs text, ROI text, Param text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, RecStatus));
CREATE TABLE DEP_tAcctGuardLnk (BrID text, PrdID text, AcctID text, DGuardBrID text, GuardBrID text, GuardID_DEP_tAcctGuardLnk text,
    GuardnReln text, RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, RecStatus));
CREATE TABLE Dep_tAcctCharges (BrID text, PrdID text, AcctID text, ChargeID text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, RecStatus));
CREATE TABLE DEP_tApplntNomneeDetl (BrID text, PrdID text, AcctID text, SlNo integer, Nomin_BrID text, NominID text,
    Title_DEP_tApplntNomneeDetl text, Initial_DEP_tApplntNomneeDetl text, ApplnLName text, IsMinor text, DOB_DEP_tApplntNomneeDetl text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, SlNo, RecStatus));
CREATE TABLE DEP_tAcctNominLnk (BrID text, PrdID text, AcctID text, SlNo integer, NominID text, NominReln text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, SlNo, RecStatus));
CREATE TABLE DEP_tNominGuardnLnk (BrID text, PrdID text, AcctID text, SlNo integer, NominID text, GuardBr_ID text,
    GuardID_DEP_tNominGuardnLnk text, RelnID text, RecStatus text, ModifiedBy text, ModifiedDate text,
    PRIMARY KEY (BrID, PrdID, AcctID, SlNo, RecStatus));
-- The applicant's signature image (/Includes/UL_Image_add.aspx), one per account and purpose.
CREATE TABLE DEP_tAcctImage (BrID text, PrdID text, AcctID text, Purpose text, CusID text, ContentType text, ImgData bytea,
    ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, Purpose));

INSERT INTO SAM_tListItem VALUES
    ('AcctTyp', 1, 'Single', 'S'), ('AcctTyp', 2, 'Joint', 'J'), ('AcctTyp', 3, 'Either or survivor', 'E'),
    ('DEPFRQ', 1, 'Monthly', 'M'), ('DEPFRQ', 2, 'Quarterly', 'Q'), ('DEPFRQ', 3, 'Half-yearly', 'H'), ('DEPFRQ', 4, 'Yearly', 'Y'),
    ('DEPFRQ', 5, 'On maturity', 'O'),
    ('DEPACT', 1, 'Reinvest', 'R'), ('DEPACT', 2, 'Pay out', 'P'),
    ('SPLACTYPE', 1, 'Normal', 'N'), ('SPLACTYPE', 2, 'Staff', 'S'), ('SPLACTYPE', 3, 'Senior citizen', 'C'),
    ('Title', 1, 'Mr', 'Mr'), ('Title', 2, 'Mrs', 'Mrs'), ('Title', 3, 'Ms', 'Ms'), ('Title', 4, 'Master', 'Master'),
    ('Renew', 1, 'Renew principal', 'P'), ('Renew', 2, 'Renew principal and interest', 'I'), ('Renew', 3, 'Close and pay', 'C'),
    ('PAYMODEFD', 1, 'Cash', 'CASH'), ('PAYMODEFD', 2, 'Cheque', 'CHQ'), ('PAYMODEFD', 3, 'Transfer', 'TRF'),
    ('SplRt', 1, 'None', 'N'), ('SplRt', 2, 'Staff rate', 'S'), ('SplRt', 3, 'Senior citizen rate', 'C'),
    ('IntDv', 1, 'Increase', 'I'), ('IntDv', 2, 'Decrease', 'D');

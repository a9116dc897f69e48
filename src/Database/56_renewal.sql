-- Deposit renewal (UL_RenewalDetails_*, OM_RenewalDetails): the renewal of an authorised deposit account, by branch,
-- product, the old account id and RecStatus; the columns of the page's DEP_tDepAcctMst table and the values it carries
-- beside them (the rate, the old amount, the interest parameters, the interest due). Its lists (IntDv, SplRt, Renew)
-- are the account opening screen's.
CREATE TABLE DEP_tAcctRenewal (BrID text, PrdID text, OldAcctID text, DOldAcctID text, DBrID text, DPrdID text,
    RenwlPenalAmt double precision, AcctID text, AccType text, ApplntLName text, DepDt text, DepEffDt text, AcctCyID text,
    PerdMnth double precision, PerdDays double precision, ODInterest text, TTNaddDepAmt double precision, CBOonMaturity text,
    TXTIFSC text, TXTIFSCAcctID text, TXTBankName text, TXTBrName text, TXTURNNO text, TXTUINO text, TXTMICR text,
    DepAmt double precision, PrdSplRateID text, IntDev text, IntDevPerc double precision, MatDt text, MatAmt text,
    CBOINTTYPE text, CBOACTION text, ROI text, OldDepAmt text, intparameters text, IsODReq text, TotIntDueTo text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, OldAcctID, RecStatus));

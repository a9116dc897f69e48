-- The instrument ledger web service: its transactions, and the business options of the operations.
-- The accounts are the FD account-opening screen's (50_depacct.sql); declared here too so that either file may come first.
CREATE TABLE IF NOT EXISTS DEP_tDepAcctMst (BrID text, PrdID text, AcctID text, CusID text, ApplntLName text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, RecStatus));
CREATE TABLE DEP_tInstLdgrHdr (BrID text, PrdID text, AcctID text, OprID text, DAcctID text, TxnAmount double precision,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, OprID, RecStatus));
CREATE TABLE SAM_tSetlmntOptn (OprID text, SetlmntID text, SetlmntName text, GLHeadIdCD text, GLHeadID double precision,
    GLHeadGrp text, AutoCr text, IDHID text, VchType text, PRIMARY KEY (OprID, SetlmntID));
CREATE TABLE SAM_tOprGLHead (OprID text, SlNo integer, GLHeadName text, WaiveAllowed text, PRIMARY KEY (OprID, SlNo));
CREATE TABLE SAM_tOprGrid (OprID text PRIMARY KEY, XMLID text, XMLDet1 text, XMLDet2 text, XMLDet3 text, BusnColumns text);

INSERT INTO SAM_tSetlmntOptn VALUES
    ('COLL', 'CASH', 'Cash', 'C', 1001, 'CASH', 'Y', 'H01', 'CR'),
    ('COLL', 'TRF', 'Transfer', 'T', 2001, 'SB', 'N', 'H02', 'JV');
INSERT INTO SAM_tOprGLHead VALUES ('COLL', 1, 'Instalment', 'N'), ('COLL', 2, 'Late_Fee', 'Y');
INSERT INTO SAM_tOprGrid VALUES ('COLL', 'BO1', '<Table><HeadName>Cash</HeadName></Table>', '<Table><HeadName>Transfer</HeadName></Table>', '',
    'Principal');

-- Post-dated cheque issue (UL_PDC_IssueScreen_Add): one row a cheque, by branch, product, account and cheque number.
CREATE TABLE SAM_tPDC (BrID text, PrdID text, AcctID text, ChequeNo text, SlNo integer, ChequeDt text, Amount double precision,
    BankName text, DraweeBranch text, ChequeType text, ChequeStatus text, PDCReceiptDt text, PDCReceiptRefNo text, ChequeToDt text,
    TotalPDCChequeAmount double precision, Multi_Bank text, No_Bank text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (BrID, PrdID, AcctID, ChequeNo, RecStatus));

-- The loan accounts' instalment schedules, which no screen here maintains: the member and the EMI the cheques pay.
CREATE TABLE LON_tAcctSchDetl (BrID text, PrdID text, AcctID text, InstNo integer, CusID text REFERENCES CUS_tCusMst, DueDt text,
    EMIAmt double precision, PRIMARY KEY (BrID, PrdID, AcctID, InstNo));
INSERT INTO LON_tAcctSchDetl VALUES
    ('001', 'HL01', 'L001', 1, 'C001', '05/01/2027', 5000), ('001', 'HL01', 'L001', 2, 'C001', '05/02/2027', 5000),
    ('001', 'HL01', 'L001', 3, 'C001', '05/03/2027', 5000),
    ('001', 'VL01', 'L002', 1, 'C002', '10/01/2027', 7500), ('001', 'VL01', 'L002', 2, 'C002', '10/02/2027', 7500),
    ('001', 'HL01', 'L003', 1, 'C003', '15/01/2027', 2500), ('001', 'HL01', 'L003', 2, 'C003', '15/02/2027', 2500);

INSERT INTO SAM_tListItem VALUES
    ('PDC1', 1, 'Local', 'Local'), ('PDC1', 2, 'Outstation', 'Outstation'),
    ('PDCC', 1, 'Received', 'RCV'), ('PDCC', 2, 'Presented', 'PRS'), ('PDCC', 3, 'Cleared', 'CLR'), ('PDCC', 4, 'Bounced', 'BNC'),
    ('MICRIssue', 1, 'CTS', 'CTS'), ('MICRIssue', 2, 'Non-CTS', 'NCTS');

-- Product entry (UL_ProductEnt_*): the product master and its parameters, by PrdID.
CREATE TABLE SAM_tProductMst (PrdID double precision, AlterId text, InterPrdId text, PrdShrtDesc text, PrdName text, PrdDesc text,
    DPrdTopLvl text, PrdTopLvl text, PrdType text, PrdCatgry text, AcctTxnEntrySeq text, BalnType text, IsIntDev text,
    IsReqMinIntDue text, MinIntDueDay double precision, IsReqMonthBaln text, MonthBalnDays double precision, IntParam text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (PrdID, RecStatus));
CREATE TABLE SAM_tPrdParams (PrdID double precision, PerdAllowOverride text, LnPeriodYrs double precision, LnPeriodMns double precision,
    LnPeriodDays double precision, HasRepatriate text, MinIntSpread double precision, MaxIntSpread double precision,
    NoofWithDrwl double precision, IsMinBaln text, MinBalnAmt double precision, IsODAllowed text, ODGracePeriod double precision,
    PreClsDev double precision, ODIntAllowPerd double precision, ReceiptReq text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (PrdID, RecStatus));

INSERT INTO SAM_tListItem VALUES
    ('PTYP', 1, 'Fixed deposit', 'FD'), ('PTYP', 2, 'Recurring deposit', 'RD'), ('PTYP', 3, 'Savings', 'SB'),
    ('PCAT', 1, 'Public', 'PUB'), ('PCAT', 2, 'Staff', 'STF'), ('PCAT', 3, 'Senior citizen', 'SNR'),
    ('TXNENT', 1, 'Interest first', 'INT'), ('TXNENT', 2, 'Principal first', 'PRN'),
    ('BALNTYP', 1, 'Minimum balance', 'MIN'), ('BALNTYP', 2, 'Average balance', 'AVG');

-- Refinance interest rates (UL_FRWprdIRDetail_*): the header and its slab lines (grid GrdIRDET), by reference id,
-- reference account, borrower, claim number, currency, rate type and effective date.
CREATE TABLE Ref_tFRWPrdIRHdr (RefID text, RefAccID text, BorrwID text, ClaimNo text, CyID text, IRType text, EffDate text,
    DTXTRefid text, IsRevActLvl text, DurSlabType text, AmtSlabType text, PerSlabType text, IRID text,
    RecStatus text, ModifiedBy text, ModifiedDate text,
    PRIMARY KEY (RefID, RefAccID, BorrwID, ClaimNo, CyID, IRType, EffDate, RecStatus));
CREATE TABLE Ref_tFRWPrdIRdetl (RefID text, RefAccID text, BorrwID text, ClaimNo text, CyID text, IRType text, EffDate text,
    SlNo integer, DurSlab text, AmtSlab text, PerSlab text, ROI double precision, PenalROI double precision,
    Penalty double precision, ExpiryROI double precision, PreClsROI double precision,
    RecStatus text, ModifiedBy text, ModifiedDate text,
    PRIMARY KEY (RefID, RefAccID, BorrwID, ClaimNo, CyID, IRType, EffDate, SlNo, RecStatus));

-- The product interest rate screen names the same purposes (CY comes from SAM_tCurrency).
INSERT INTO SAM_tListItem VALUES
    ('TYPE', 1, 'Fixed', 'FIX'), ('TYPE', 2, 'Floating', 'FLT'),
    ('DST', 1, 'Days', 'D'), ('DST', 2, 'Months', 'M'), ('DST', 3, 'Years', 'Y'),
    ('AST', 1, 'Up to amount', 'UPTO'), ('AST', 2, 'Amount range', 'RANGE'),
    ('PST', 1, 'Up to percent', 'UPTO'), ('PST', 2, 'Percent range', 'RANGE')
    ON CONFLICT DO NOTHING;

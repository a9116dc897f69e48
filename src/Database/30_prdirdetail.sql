-- Product interest rates (UL_PrdIRDetail_*): the header by product, currency, rate type and effective date, and
-- its slab lines (grid GrdIRDET). The bounds of each slab ("from-to" as typed) are DurFrom/DurTo (period, in the
-- unit of the header's DurSlabType: D days, M months, Y years), AmtFrom/AmtTo (deposit amount) and PercFrom/PercTo.
CREATE TABLE SAM_tPrdIRHdr (PrdID double precision, CyID text, IRType text, EffDate text, IsRevActLvl text,
    DurSlabType text, AmtSlabType text, PerSlabType text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (PrdID, CyID, IRType, EffDate, RecStatus));
CREATE TABLE SAM_tPrdIRDetl (PrdID double precision, CyID text, IRType text, EffDate text, SlNo integer,
    DurSlab text, AmtSlab text, PerSlab text, ROI double precision, PenalROI double precision, Penalty double precision,
    ExpiryROI double precision, PreClsROI double precision, DurFrom double precision, DurTo double precision,
    AmtFrom double precision, AmtTo double precision, PercFrom double precision, PercTo double precision,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (PrdID, CyID, IRType, EffDate, SlNo, RecStatus));

-- The purposes of the screen, as the product charge and refinance rate screens have them (CY is SAM_tCurrency).
INSERT INTO SAM_tListItem VALUES
    ('TYPE', 1, 'Fixed', 'FIX'), ('TYPE', 2, 'Floating', 'FLT'),
    ('DST', 1, 'Days', 'D'), ('DST', 2, 'Months', 'M'), ('DST', 3, 'Years', 'Y'),
    ('AST', 1, 'Flat', 'F'), ('AST', 2, 'Slab', 'S'),
    ('PST', 1, 'Flat', 'F'), ('PST', 2, 'Slab', 'S')
    ON CONFLICT DO NOTHING;

-- Product charges (UL_ProdCharges_*): the charge header by product, currency and charge id, and its charge lines.
CREATE TABLE SAM_tPrdChrgHdr (PrdID text, CyID text, ChrgID text, DPrdID text, DChrgID text, DurSlabType text, AmtSlabType text,
    PercSlabType text, PrdChrgID text, AllowOverride text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (PrdID, CyID, ChrgID, RecStatus));
CREATE TABLE SAM_tPrdChrgDetl (PrdID text, CyID text, ChrgID text, SlNo integer, ChrgType text, ChrgAmt double precision,
    DurSlabID text, AmtSlabID text, PercSlabID text,
    RecStatus text, ModifiedBy text, ModifiedDate text, PRIMARY KEY (PrdID, CyID, ChrgID, SlNo, RecStatus));

INSERT INTO SAM_tListItem VALUES
    ('DST', 1, 'Days', 'D'), ('DST', 2, 'Months', 'M'), ('DST', 3, 'Years', 'Y'),
    ('AST', 1, 'Flat', 'F'), ('AST', 2, 'Slab', 'S'),
    ('PST', 1, 'Flat', 'F'), ('PST', 2, 'Slab', 'S'),
    ('ChrgTyp', 1, 'Amount', 'A'), ('ChrgTyp', 2, 'Percentage', 'P');

-- Savings account opening (UL_SBInstCreation_*, OM_DepAcctCreation.SB.vb): the savings account's own columns of
-- DEP_tDepAcctMst (settlement purpose, account statement, its delivery mode, area code, minimum-balance waiver Y/N),
-- and the list items of the screen's purposes that the FD screen's lists lack.
ALTER TABLE DEP_tDepAcctMst ADD COLUMN IF NOT EXISTS SettlemntPur text, ADD COLUMN IF NOT EXISTS AcctStatmnt text,
    ADD COLUMN IF NOT EXISTS DeliveryMode text, ADD COLUMN IF NOT EXISTS AreaCd text, ADD COLUMN IF NOT EXISTS MinBalnWaiver text;

INSERT INTO SAM_tListItem VALUES
    ('SETLPUR', 1, 'Salary credit', 'SAL'), ('SETLPUR', 2, 'Deposit interest credit', 'INT'), ('SETLPUR', 3, 'Loan repayment', 'LON'),
    ('ACCST', 1, 'Monthly', 'M'), ('ACCST', 2, 'Quarterly', 'Q'), ('ACCST', 3, 'Half-yearly', 'H'), ('ACCST', 4, 'None', 'N'),
    ('DLMOD', 1, 'Post', 'P'), ('DLMOD', 2, 'E-mail', 'E'), ('DLMOD', 3, 'Collect at branch', 'B')
    ON CONFLICT DO NOTHING;

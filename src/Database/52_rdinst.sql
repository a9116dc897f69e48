-- Recurring-deposit account opening (UL_RDInstCreation_*): the monthly instalment and the area code the fixed-deposit
-- account table lacks. Its lists (AcctTyp, SPLACTYPE, Title, SplRt, IntDv; CurrID and pchrge from the masters) are the FD screen's.
ALTER TABLE DEP_tDepAcctMst ADD COLUMN IF NOT EXISTS InstallAmt double precision, ADD COLUMN IF NOT EXISTS AreaCd text;

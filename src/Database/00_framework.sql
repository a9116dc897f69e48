-- The framework's tables: users, branches, bank, menus and rights, resources, list items, audit, currencies, customers.
CREATE TABLE SAM_tBank (BnkName text, CmpName text, PrdDesc text);
CREATE TABLE SAM_tBranch (BrId text PRIMARY KEY, BrName text, BrCyId text, DefLangId text, BusnsDt text);
CREATE TABLE SAM_tUser (UsrId text PRIMARY KEY, UsrName text, JobRole text, BrId text REFERENCES SAM_tBranch, LangId text);
CREATE TABLE SAM_tMenu (MId text PRIMARY KEY, ScrId text, ScrAcronym text, MenuName text, MenuPath text, AccessRights text,
    link text, MnuType text, ParentMId text NOT NULL DEFAULT '', SlNo integer);
CREATE TABLE SAM_tMenuRights (JobRole text, MId text REFERENCES SAM_tMenu, PRIMARY KEY (JobRole, MId));
CREATE TABLE SAM_tResource (ResKey text, LangId text, ResType text, ResText text, PRIMARY KEY (ResKey, LangId, ResType));
CREATE TABLE SAM_tListItem (Purpose text, SlNo integer, ItemText text, ItemValue text, PRIMARY KEY (Purpose, SlNo));
CREATE TABLE SAM_tAuditTrail (AuditId serial PRIMARY KEY, UniqueId text, ObjType text, UsrId text, MnuId text, AuditDate text,
    Action text, CreatedAt timestamp DEFAULT now());
CREATE TABLE SAM_tCurrency (CyId text PRIMARY KEY, CyName text);
CREATE TABLE CUS_tCusMst (CusID text PRIMARY KEY, Title text, CusName text, DOB text, PANNo text, Address text);

INSERT INTO SAM_tBank VALUES ('Welnono Co-operative Bank', 'Welnono Co-operative Bank Ltd', 'Deposits');
INSERT INTO SAM_tBranch VALUES ('001', 'Main Branch', 'INR', 'EN', to_char(current_date, 'DD/MM/YYYY'));
INSERT INTO SAM_tUser VALUES ('ADMIN', 'Administrator', 'ADM', '001', 'EN');
INSERT INTO SAM_tCurrency VALUES ('INR', 'Indian Rupee'), ('USD', 'US Dollar');
INSERT INTO CUS_tCusMst VALUES ('C001', 'Mr', 'Ravi Kumar', '12/05/1980', 'ABCPK1234D', '12 MG Road, Pune'),
    ('C002', 'Mrs', 'Asha Menon', '03/11/1975', 'BCDPM2345E', '4 Beach Road, Kochi'),
    ('C003', 'Mr', 'Arun Menon', '21/01/2010', 'CDEPM3456F', '4 Beach Road, Kochi');

INSERT INTO SAM_tMenu VALUES
    ('100', 'DS100', 'DEP', 'Deposits', 'Deposits', '', '/UI_MainMenu.aspx', 'M', '', 0),
    ('101', 'DS101', 'PE', 'Product entry', 'Deposits > Product entry', 'NMDCFARGUHVZLPE', '/UL_ProductEnt_Add.aspx', 'S', '100', 1),
    ('102', 'DS102', 'PC', 'Product charges', 'Deposits > Product charges', 'NMDCFARGUHVZLPE', '/UL_ProdCharges_Add.aspx', 'S', '100', 2),
    ('103', 'DS103', 'PIR', 'Product interest rates', 'Deposits > Product interest rates', 'NMDCFARGUHVZLPE', '/UL_PrdIRDetail_Add.aspx', 'S', '100', 3),
    ('104', 'DS104', 'RIR', 'Refinance interest rates', 'Deposits > Refinance interest rates', 'NMDCFARGUHVZLPE', '/UL_FRWprdIRDetail_Add.aspx', 'S', '100', 4),
    ('105', 'DS105', 'FD', 'Fixed deposit account opening', 'Deposits > Fixed deposit account opening', 'NMDCFARGUHVZLPE', '/UL_FDInstCreation_Add.aspx', 'S', '100', 5),
    ('106', 'DS106', 'RD', 'Recurring deposit account opening', 'Deposits > Recurring deposit account opening', 'NMDCFARGUHVZLPE', '/UL_RDInstCreation_Add.aspx', 'S', '100', 6),
    ('107', 'DS107', 'SB', 'Savings account opening', 'Deposits > Savings account opening', 'NMDCFARGUHVZLPE', '/UL_SBInstCreation_Add.aspx', 'S', '100', 7),
    ('108', 'DS108', 'REN', 'Deposit renewal', 'Deposits > Deposit renewal', 'NMDCFARGUHVZLPE', '/UL_RenewalDetails_Add.aspx', 'S', '100', 8),
    ('109', 'DS109', 'PDC', 'Post-dated cheque issue', 'Deposits > Post-dated cheque issue', 'NMDCFARGUHVZLPE', '/UL_PDC_IssueScreen_Add.aspx', 'S', '100', 9);
INSERT INTO SAM_tMenuRights SELECT 'ADM', MId FROM SAM_tMenu;

INSERT INTO SAM_tResource VALUES
    ('P038', 'EN', 'MSG', ' Do you want to override and continue?'),
    ('P039', 'EN', 'MSG', 'Do you want to open the child screens?'),
    ('V009', 'EN', 'MSG', 'Settlement option is not defined for this operation'),
    ('Vald014', 'EN', 'MSG', 'Settlement option does not exist');

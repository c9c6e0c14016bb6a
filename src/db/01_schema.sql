-- WELNONO schema: framework tables, then one table per register. Loaded by start.sh at every start.
CREATE TABLE IF NOT EXISTS SAM_tBank (BnkName text, CmpName text, PrdDesc text);
CREATE TABLE IF NOT EXISTS SAM_tBranch (BrId text PRIMARY KEY, BrName text, BrCyId text, BrDefLangId text, BusnsDt text);
CREATE TABLE IF NOT EXISTS SAM_tUser (UsrId text PRIMARY KEY, Password text NOT NULL, JobRole text NOT NULL, BrId text NOT NULL, LangId text);
-- Menus: ParentMId NULL is the level 0 menu; MnuType M = a menu page, S = a screen, C = a child screen.
CREATE TABLE IF NOT EXISTS SAM_tMenu (MId text PRIMARY KEY, ParentMId text, ScrId text, MenuPath text, link text NOT NULL, MnuType text NOT NULL, Caption text, SortNo int);
CREATE TABLE IF NOT EXISTS SAM_tMenuRights (JobRole text, MId text, AccessRights text, PRIMARY KEY (JobRole, MId));
-- Screens for GetIt: the acronym typed, the mode it opens in, its register table and key column.
CREATE TABLE IF NOT EXISTS SAM_tScreen (ScrId text PRIMARY KEY, ScrAcronym text UNIQUE, ScrType text, MId text, Mode text, TblName text, KeyCol text);
CREATE TABLE IF NOT EXISTS FRW_tResource (ResKey text, LangId text, ResType text, ResValue text, PRIMARY KEY (ResKey, LangId, ResType));
CREATE TABLE IF NOT EXISTS FRW_tListItem (Purpose text, ItemText text, ItemValue text, SortNo int);
CREATE TABLE IF NOT EXISTS FRW_tAuditTrail (AuditId serial PRIMARY KEY, UniqueId text, AuditType text, UsrId text, MnuId text, AuditDate text, Action text, LoggedAt timestamp DEFAULT now());

-- Registers: every row is one version of a record (OM_Base): RecStatus D draft, U unauthorised,
-- A authorised, H history, R rejected; OprtnTag N new, M modify, D delete.
CREATE TABLE IF NOT EXISTS CRT_tLoanAPPMaster (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SI_No text NOT NULL, Date_Of_Receipt text, Branch_ID text, Product_ID text, Customer_ID text, Member_No text,
  Address text, Pupose_Of_Loan text, Sector_Code_No text, AMOUNT_Applied double precision,
  AMOUNT_Recommended double precision, Query_Raised text, Dat_Of_Query_Raised text, Reply_Received text,
  Dat_Of_Reply_Received text, Amount_Sanctioned double precision, Dat_Of_Sanction text, Sanction_Authority text,
  EMP_No text, EMP_Name text, Dat_Of_Despatch text, LoanAccNo text, BCSReceivedOn text, EUCReceivedOn text,
  Dat_Of_RemainderBCS text, Dat_Of_RemainderEUC text, Remarks text);

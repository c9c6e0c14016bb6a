-- Account transaction web services (OM_AcctTransaction1.asmx, OM_AcctTransaction_TDS.asmx): the
-- transaction register and the business options of its operations, with one operation seeded.
CREATE TABLE IF NOT EXISTS INT_tInstLdgrHdr (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  AcctID text NOT NULL, DAcctID text, BrID text, PrdID text, OprID text, TxnAmount double precision);
-- Operations: the product they serve, their voucher type, and their options grid on a menu.
CREATE TABLE IF NOT EXISTS SAM_tBusnsOprtn (OprID text PRIMARY KEY, PrdID text, VchType text, MnuId text,
  XMLDet1 text, XMLDet2 text, XMLDet3 text, XMLID text);
-- The GL heads of an operation (WaiveAllowed N = amount not editable).
CREATE TABLE IF NOT EXISTS SAM_tBusnsOprOptn (OprID text, GLHeadName text, WaiveAllowed text, SortNo int, PRIMARY KEY (OprID, GLHeadName));
CREATE TABLE IF NOT EXISTS SAM_tSetlmntOptn (SetlmntID text, OprID text, MnuId text, SetlmntName text, GLHeadIdCD text,
  GLHeadID double precision, GLHeadGrp text, AutoCr text, IDHID text, VchType text, PRIMARY KEY (SetlmntID, OprID, MnuId));

INSERT INTO SAM_tBusnsOprtn VALUES
('ITDS', '2001', 'TR', 'M_IAT', '<GrdTrans><HeadName>Interest</HeadName></GrdTrans>', '<GrdTrans><HeadName>TDS_Amount</HeadName></GrdTrans>', '', 'HdnGrdTrans')
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tBusnsOprOptn VALUES ('ITDS', 'Interest', 'Y', 1), ('ITDS', 'TDS_Amount', 'N', 2) ON CONFLICT DO NOTHING;
INSERT INTO SAM_tSetlmntOptn VALUES ('TRF', 'ITDS', 'M_IAT', 'Transfer', 'SB', 2001, 'LIAB', 'Y', '', 'TR') ON CONFLICT DO NOTHING;
INSERT INTO FRW_tResource VALUES
('ITDS_Interest', 'en-GB', 'CAPTION', 'Interest'),
('ITDS_TDS_Amount', 'en-GB', 'CAPTION', 'TDS amount')
ON CONFLICT DO NOTHING;

-- Bank guarantee register: its table, menu with child screens, rights, screen, captions, status list.
CREATE TABLE IF NOT EXISTS INT_tBnkGuarntReg (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  DBrID text, BrID text NOT NULL, PrdID text NOT NULL, AcctID text NOT NULL, DCusID text, CusID text,
  BnkGuarntName text, BeneficiaryName text, AmtofGuarnt double precision, DOIofGuarnt text,
  PeriodofGuarnt double precision, DueDateOfGuarnt text, AmtofGuarntFeePaid double precision,
  CashMargin double precision, CollateralSecurity text, Documents text, ReqReceivedfrmcustDate text,
  CollectingbackGuarntdeedDate text, issueofletterofGuarntReview text, Status text, Remark text);

-- The register under HOME; its child screens are the rows of type C below it.
INSERT INTO SAM_tMenu VALUES
('M_BGR', 'HOME', 'BGR', 'Loans / Bank guarantee register', '/UL_BnkGuarntReg_Add.aspx', 'S', 'Bank guarantee register', 6),
('M_BGR_LAM', 'M_BGR', 'LAM', 'Loans / Bank guarantee register / Loan application master', '/UL_LoanAppMaster_Add.aspx', 'C', 'Loan application master', 1)
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tMenuRights VALUES
('MAKER', 'M_BGR', 'M'), ('CHECKER', 'M_BGR', 'C'),
('MAKER', 'M_BGR_LAM', 'M'), ('CHECKER', 'M_BGR_LAM', 'C')
ON CONFLICT DO NOTHING;
-- GetIt: BGR|branch|product|account opens the record in modify mode.
INSERT INTO SAM_tScreen VALUES
('BGR', 'BGR', 'S', 'M_BGR', 'M', 'INT_tBnkGuarntReg', 'BrID || ''|'' || PrdID || ''|'' || AcctID')
ON CONFLICT DO NOTHING;

INSERT INTO FRW_tListItem (Purpose, ItemText, ItemValue, SortNo)
SELECT 'BGSTATUS', t, v, n FROM (VALUES ('Live', 'L', 1), ('Invoked', 'I', 2), ('Released', 'R', 3), ('Expired', 'E', 4)) AS x(t, v, n)
WHERE NOT EXISTS (SELECT 1 FROM FRW_tListItem WHERE Purpose = 'BGSTATUS');

INSERT INTO FRW_tResource VALUES
('M_BGR_PGCaption', 'en-GB', 'CAPTION', 'Bank Guarantee Register'),
('M_BGR_BrID', 'en-GB', 'CAPTION', 'Branch ID'),
('M_BGR_PrdID', 'en-GB', 'CAPTION', 'Product ID'),
('M_BGR_AcctID', 'en-GB', 'CAPTION', 'Account ID'),
('M_BGR_CusID', 'en-GB', 'CAPTION', 'Customer/Folio NO'),
('M_BGR_BnkGuarntName', 'en-GB', 'CAPTION', 'Applicant''s Name'),
('M_BGR_BeneficiaryName', 'en-GB', 'CAPTION', 'Beneficiary Name'),
('M_BGR_AmtofGuarnt', 'en-GB', 'CAPTION', 'Amount of Guarantee'),
('M_BGR_DOIofGuarnt', 'en-GB', 'CAPTION', 'DOI of Guarantee'),
('M_BGR_PeriodofGuarnt', 'en-GB', 'CAPTION', 'Period of Guarantee in Months'),
('M_BGR_DueDateOfGuarnt', 'en-GB', 'CAPTION', 'Due Date Of Guarantee'),
('M_BGR_AmtofGuarntFeePaid', 'en-GB', 'CAPTION', 'Amount of Guarantee Fee Paid'),
('M_BGR_CashMargin', 'en-GB', 'CAPTION', 'Cash Margin'),
('M_BGR_CollateralSecurity', 'en-GB', 'CAPTION', 'Collateral Security'),
('M_BGR_Documents', 'en-GB', 'CAPTION', 'Documents'),
('M_BGR_ReqReceivedfrmcustDate', 'en-GB', 'CAPTION', 'Requisition Received From Customer Date'),
('M_BGR_CollectingbackGuarntdeedDate', 'en-GB', 'CAPTION', 'Collecting back Guarantee deed Date'),
('M_BGR_issueofletterofGuarntReview', 'en-GB', 'CAPTION', 'Issue of letter of Guarantee Review'),
('M_BGR_Status', 'en-GB', 'CAPTION', 'Status'),
('M_BGR_Remark', 'en-GB', 'CAPTION', 'Remark'),
('M_BGR_IsRenewal', 'en-GB', 'CAPTION', 'Is Renewal'),
('M_BGR_HOOrder', 'en-GB', 'CAPTION', 'HO Order'),
('M_BGR_WhetherGovt', 'en-GB', 'CAPTION', 'Whether Government'),
('M_BGR_AccountDetails', 'en-GB', 'CAPTION', 'Account Details'),
('M_BGR_GuaranteeDetails', 'en-GB', 'CAPTION', 'Guarantee Details'),
('M_BGR_OtherDetails', 'en-GB', 'CAPTION', 'Other Details')
ON CONFLICT DO NOTHING;

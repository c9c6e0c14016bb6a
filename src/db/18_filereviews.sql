-- The file review registers (above and up to 15 lakhs). Grid rows are child rows of a version (OM_GridRegister).
CREATE TABLE IF NOT EXISTS CRT_tFileReviewAbove15lakhs (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SlNo text, DateOfReivew text, LoanReferenceNo text, BrID text, PrdID text, AcctID text,
  NameOfTheParty text, NameOfGuarantor text, LineOfActivity text, LSONo text, LoanAmount text,
  DateOfAvailment text, AsOnDate text, BalOs text, ToTalDue text, GroupLiability text,
  RepaymentPerformance text, SubmissonBCSEUC text, DateOfSubMission text,
  ComplianceOfLSOCondition text, DateOfPostSanction text, NameOfMortgagor text,
  DescriptionOfProperty text, Value text, TypeOfMortgage text, CreditRating text,
  PresentStatusTheProject text, GeneralRemarks text, NewReviewDateOn text,
  FinancialResultForLst3Yrs_GrdXml text, FinancialResultForLst3Yrs_TotXml text,
  FinancialResultForLst3Yrs_DelRows text, FinancialResultForLst3Yrs_GridRecCnt double precision,
  HDNOprBrID text, HdnMenuID text, FinYear text, SalesTurnOver text, Purchases text,
  GrossProfit text, NetProfit text);
CREATE TABLE IF NOT EXISTS CRT_tFileReviewAbove15lakhs_FinancialResultForLst3Yrs (RowId serial PRIMARY KEY, HDU_PK_ID int NOT NULL REFERENCES CRT_tFileReviewAbove15lakhs ON DELETE CASCADE, finyear text, salesturnover text, purchases text, grossprofit text, netprofit text);
CREATE TABLE IF NOT EXISTS CRT_tFileReviewupto15lakhs (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SlNo text, DateOfReview text, LoanNoRefereceNo text, BrID text, DBrID text, PrdID text,
  DPrdID text, AcctID text, NameOfTheParty text, NameOfGuarantor text, LSONo text,
  LoanSanctioned text, DateOFAvailment text, AsOnDate text, BalOs text, TotalDue text,
  SecurityDetails text, RepaymentPerformance text, SubmissonBCSEUC text, DateOfSubmission text,
  ComplianceOfLSOConditions text, DateOfPostSanctionVisitbyBranch text, GeneralRemarks text,
  NewReviewDateOn text, OprBrId text, HdnMenuID text);

INSERT INTO SAM_tMenu VALUES
('M_FRA', 'HOME', 'FRA', 'Reviews / File review above 15 lakhs', '/UL_FileReviewAbove15lakhs_Add.aspx', 'S', 'File review above 15 lakhs', 81),
('M_FRU', 'HOME', 'FRU', 'Reviews / File review up to 15 lakhs', '/UL_FileReviewupto15lakhs_Add.aspx', 'S', 'File review up to 15 lakhs', 82)
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tMenuRights VALUES
('MAKER', 'M_FRA', 'M'), ('CHECKER', 'M_FRA', 'C'), ('MAKER', 'M_FRU', 'M'), ('CHECKER', 'M_FRU', 'C')
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tScreen VALUES
('FRA', 'FRA', 'S', 'M_FRA', 'M', 'CRT_tFileReviewAbove15lakhs', 'SlNo'),
('FRU', 'FRU', 'S', 'M_FRU', 'M', 'CRT_tFileReviewupto15lakhs', 'SlNo')
ON CONFLICT DO NOTHING;

-- The submission of BCS/EUC lists (FnFillcombo): SUBMIT above 15 lakhs, Panel up to 15 lakhs.
INSERT INTO FRW_tListItem SELECT * FROM (VALUES
('SUBMIT', 'Submitted', 'Y', 1), ('SUBMIT', 'Not submitted', 'N', 2), ('SUBMIT', 'Partly submitted', 'P', 3),
('Panel', 'Submitted', 'Y', 1), ('Panel', 'Not submitted', 'N', 2), ('Panel', 'Not applicable', 'NA', 3)
) v (Purpose, ItemText, ItemValue, SortNo)
WHERE NOT EXISTS (SELECT 1 FROM FRW_tListItem L WHERE L.Purpose = v.Purpose);

INSERT INTO FRW_tResource VALUES
('M_FRA_PGCaption', 'en-GB', 'CAPTION', 'File Review Above 15 Lakhs'),
('M_FRA_DateOfReivew', 'en-GB', 'CAPTION', 'Date Of Reivew'),
('M_FRA_BrID', 'en-GB', 'CAPTION', 'BranchID'),
('M_FRA_PrdID', 'en-GB', 'CAPTION', 'ProductID'),
('M_FRA_AcctID', 'en-GB', 'CAPTION', 'AcctID'),
('M_FRA_NameOfTheParty', 'en-GB', 'CAPTION', 'Name Of The Party'),
('M_FRA_NameOfGuarantor', 'en-GB', 'CAPTION', 'NameOfGuarantor'),
('M_FRA_Purchases', 'en-GB', 'CAPTION', 'Purchases'),
('M_FRA_GrossProfit', 'en-GB', 'CAPTION', 'GrossProfit'),
('M_FRA_NetProfit', 'en-GB', 'CAPTION', 'NetProfit'),
('M_FRA_PresentStatusTheProject', 'en-GB', 'CAPTION', 'Present Status The Project'),
('M_FRA_GeneralRemarks', 'en-GB', 'CAPTION', 'General Remarks'),
('M_FRA_NewReviewDateOn', 'en-GB', 'CAPTION', 'New Review Date On'),
('M_FRA_LoanReferenceNo', 'en-GB', 'CAPTION', 'LoanReferenceNo'),
('M_FRA_FinYear', 'en-GB', 'CAPTION', 'FinYear'),
('M_FRA_SalesTurnOver', 'en-GB', 'CAPTION', 'SalesTurnOver'),
('M_FRA_DateOfPostSanction', 'en-GB', 'CAPTION', 'Date Of Post Sanction'),
('M_FRA_NameOfMortgagor', 'en-GB', 'CAPTION', 'Name Of Mortgagor'),
('M_FRA_DescriptionOfProperty', 'en-GB', 'CAPTION', 'Description Of Property'),
('M_FRA_Value', 'en-GB', 'CAPTION', 'Value'),
('M_FRA_TypeOfMortgage', 'en-GB', 'CAPTION', 'Type Of Mortgage'),
('M_FRA_CreditRating', 'en-GB', 'CAPTION', 'Credit Rating'),
('M_FRA_ToTalDue', 'en-GB', 'CAPTION', 'ToTal Due'),
('M_FRA_GroupLiability', 'en-GB', 'CAPTION', 'Group Liability'),
('M_FRA_RepaymentPerformance', 'en-GB', 'CAPTION', 'Repayment Performance'),
('M_FRA_SubmissonBCSEUC', 'en-GB', 'CAPTION', 'Submisson BCSEUC'),
('M_FRA_DateOfSubMission', 'en-GB', 'CAPTION', 'Date Of SubMission'),
('M_FRA_ComplianceOfLSOCondition', 'en-GB', 'CAPTION', 'Compliance Of LSO Condition'),
('M_FRA_LineOfActivity', 'en-GB', 'CAPTION', 'Line Of Activity'),
('M_FRA_LSONo', 'en-GB', 'CAPTION', 'LSONo'),
('M_FRA_LoanAmount', 'en-GB', 'CAPTION', 'Loan Amount'),
('M_FRA_DateOfAvailment', 'en-GB', 'CAPTION', 'Date Of Availment'),
('M_FRA_AsOnDate', 'en-GB', 'CAPTION', 'AsOnDate'),
('M_FRA_BalOs', 'en-GB', 'CAPTION', 'Bal Os'),
('M_FRA_SlNo', 'en-GB', 'CAPTION', 'SlNo'),
('M_FRA_FinancialResultForLst3Yrs', 'en-GB', 'CAPTION', 'FinancialResultForLst3Yrs')
ON CONFLICT DO NOTHING;
INSERT INTO FRW_tResource VALUES
('M_FRU_PGCaption', 'en-GB', 'CAPTION', 'File Review upto 15 lakhs'),
('M_FRU_SlNo', 'en-GB', 'CAPTION', 'SlNo'),
('M_FRU_DateOfReview', 'en-GB', 'CAPTION', 'Date Of Review'),
('M_FRU_LoanNoRefereceNo', 'en-GB', 'CAPTION', 'LoanNo RefereceNo'),
('M_FRU_NameOfTheParty', 'en-GB', 'CAPTION', 'Name Of The Party'),
('M_FRU_LSONo', 'en-GB', 'CAPTION', 'LSONo'),
('M_FRU_LoanSanctioned', 'en-GB', 'CAPTION', 'Loan Sanctioned'),
('M_FRU_DateOFAvailment', 'en-GB', 'CAPTION', 'Date OF Availment'),
('M_FRU_AsOnDate', 'en-GB', 'CAPTION', 'As On Date'),
('M_FRU_BalOs', 'en-GB', 'CAPTION', 'BalOs'),
('M_FRU_TotalDue', 'en-GB', 'CAPTION', 'Total Due'),
('M_FRU_SecurityDetails', 'en-GB', 'CAPTION', 'SecurityDetails'),
('M_FRU_RepaymentPerformance', 'en-GB', 'CAPTION', 'Repayment Performance'),
('M_FRU_SubmissonBCSEUC', 'en-GB', 'CAPTION', 'SubmissonBCS/EUC'),
('M_FRU_DateOfSubmission', 'en-GB', 'CAPTION', 'Date Of Submission'),
('M_FRU_ComplianceOfLSOConditions', 'en-GB', 'CAPTION', 'Compliance Of LSO Conditions'),
('M_FRU_DateOfPostSanctionVisitbyBranch', 'en-GB', 'CAPTION', 'Date Of Post Sanction Visit by Branch'),
('M_FRU_GeneralRemarks', 'en-GB', 'CAPTION', 'General Remarks'),
('M_FRU_NewReviewDateOn', 'en-GB', 'CAPTION', 'New Review Date On'),
('M_FRU_NameOfGuarantor', 'en-GB', 'CAPTION', 'Name Of Guarantor'),
('M_FRU_BrID', 'en-GB', 'CAPTION', 'BranchID'),
('M_FRU_PrdID', 'en-GB', 'CAPTION', 'Name OF the Product'),
('M_FRU_AcctID', 'en-GB', 'CAPTION', 'AccountNo')
ON CONFLICT DO NOTHING;

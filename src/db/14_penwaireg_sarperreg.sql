-- Penalty waiver register and SARFAESI permission register: tables, menus, screens, captions.
CREATE TABLE IF NOT EXISTS CRT_tPenWaiReg (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SI_No text NOT NULL, Date_Of_Receipt text, LANo text, Branch_Id text, DProduct_Name text, Product_Name text,
  AccNo text, Name_Of_The_Party text, Name_Of_Gurantor text, Loan_Amount double precision,
  Total_Dues double precision, Int_Penalty_Charge double precision, Penalty_Waived double precision,
  Dat_Of_Sanction text, Tot_Amt_Collected double precision, Dat_Of_Collection text, Remarks text);
CREATE TABLE IF NOT EXISTS CRT_tSARFPERREG (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SI_No text NOT NULL, BDPSanRef text, Branch_ID text, Nam_Of_Product text, AccNo text, Nam_Of_Borrower text,
  Loan_Amt_Sanctioned double precision, As_On_Date text, Pre_Dues text, Int_Pen_Total double precision,
  Dat_Of_ForClosure text, Dat_Of_Ho_Per text, Dat_Of_Handle_LAD text, OriginalFile text, Remarks text);

INSERT INTO SAM_tMenu VALUES
('M_PWR', 'HOME', 'PWR', 'Loans / Penalty waiver register', '/UL_PENWAIREG_Add.aspx', 'S', 'Penalty waiver register', 41),
('M_SPR', 'HOME', 'SPR', 'Loans / SARFAESI permission register', '/UL_SARPERREG_Add.aspx', 'S', 'SARFAESI permission register', 42)
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tMenuRights VALUES
('MAKER', 'M_PWR', 'M'), ('CHECKER', 'M_PWR', 'C'), ('MAKER', 'M_SPR', 'M'), ('CHECKER', 'M_SPR', 'C')
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tScreen VALUES
('PWR', 'PWR', 'S', 'M_PWR', 'M', 'CRT_tPenWaiReg', 'SI_No'),
('SPR', 'SPR', 'S', 'M_SPR', 'M', 'CRT_tSARFPERREG', 'SI_No')
ON CONFLICT DO NOTHING;

INSERT INTO FRW_tResource VALUES
('M_PWR_PGCaption', 'en-GB', 'CAPTION', 'Penalty Waiver Register'),
('M_PWR_SI_No', 'en-GB', 'CAPTION', 'Serial No'),
('M_PWR_Date_Of_Receipt', 'en-GB', 'CAPTION', 'Date Of Receipt'),
('M_PWR_LANo', 'en-GB', 'CAPTION', 'LA No'),
('M_PWR_Branch_Id', 'en-GB', 'CAPTION', 'Branch Id'),
('M_PWR_Product_Name', 'en-GB', 'CAPTION', 'Product Name'),
('M_PWR_AccNo', 'en-GB', 'CAPTION', 'Account No'),
('M_PWR_Name_Of_The_Party', 'en-GB', 'CAPTION', 'Name Of The Party'),
('M_PWR_Name_Of_Gurantor', 'en-GB', 'CAPTION', 'Name Of Guarantor'),
('M_PWR_Loan_Amount', 'en-GB', 'CAPTION', 'Loan Amount'),
('M_PWR_Total_Dues', 'en-GB', 'CAPTION', 'Total Dues'),
('M_PWR_Int_Penalty_Charge', 'en-GB', 'CAPTION', 'Interest Penalty Charge'),
('M_PWR_Penalty_Waived', 'en-GB', 'CAPTION', 'Penalty Waived'),
('M_PWR_Dat_Of_Sanction', 'en-GB', 'CAPTION', 'Date Of Sanction'),
('M_PWR_Tot_Amt_Collected', 'en-GB', 'CAPTION', 'Total Amount Collected'),
('M_PWR_Dat_Of_Collection', 'en-GB', 'CAPTION', 'Date Of Collection'),
('M_PWR_Remarks', 'en-GB', 'CAPTION', 'Remarks'),
('M_SPR_PGCaption', 'en-GB', 'CAPTION', 'SARFAESI Permission Register'),
('M_SPR_SI_No', 'en-GB', 'CAPTION', 'Serial No'),
('M_SPR_BDPSanRef', 'en-GB', 'CAPTION', 'BDP Sanction Reference'),
('M_SPR_Branch_ID', 'en-GB', 'CAPTION', 'Branch ID'),
('M_SPR_Nam_Of_Product', 'en-GB', 'CAPTION', 'Name Of Product'),
('M_SPR_AccNo', 'en-GB', 'CAPTION', 'Account No'),
('M_SPR_Nam_Of_Borrower', 'en-GB', 'CAPTION', 'Name Of Borrower'),
('M_SPR_Loan_Amt_Sanctioned', 'en-GB', 'CAPTION', 'Loan Amount Sanctioned'),
('M_SPR_As_On_Date', 'en-GB', 'CAPTION', 'As On Date'),
('M_SPR_Pre_Dues', 'en-GB', 'CAPTION', 'Present Dues'),
('M_SPR_Int_Pen_Total', 'en-GB', 'CAPTION', 'Interest Penalty Total'),
('M_SPR_Dat_Of_ForClosure', 'en-GB', 'CAPTION', 'Date Of Foreclosure'),
('M_SPR_Dat_Of_Ho_Per', 'en-GB', 'CAPTION', 'Date Of Head Office Permission'),
('M_SPR_Dat_Of_Handle_LAD', 'en-GB', 'CAPTION', 'Date Of Handing Over To LAD'),
('M_SPR_OriginalFile', 'en-GB', 'CAPTION', 'Original File'),
('M_SPR_Remarks', 'en-GB', 'CAPTION', 'Remarks')
ON CONFLICT DO NOTHING;

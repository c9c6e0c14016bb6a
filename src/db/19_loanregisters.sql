-- Top scores, loan on security and staff loan master entry registers.
CREATE TABLE IF NOT EXISTS CRT_tTopScores (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SlNo text NOT NULL, StudName text, RepBy text, MarksObtain text, Percentge double precision, YrPass text, InstitName text,
  Remarks text, Rank text, AmountSaction double precision, Board text, AwardGiven text, Branch text, DBranch text,
  PaymentDt text, VouchrNo text, WheReject text);
CREATE TABLE IF NOT EXISTS CRT_tLoanOfSecurity (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  AcctID text NOT NULL, LODNo text, Address text, LienBrID text, DLienBrID text, LienPrdID text, DLienPrdID text,
  LienAcctID text, LienLoanAmount text, OpeningDate text, ExpiryDate text, LienROI text, BankName text, BranchName text,
  LoanAmount double precision, DateOfSanction text, DateOfExpiry text, ROI double precision, TransactionDate text,
  DODUnderLein text, JVNO text, HDNAddress text, HDNAdddressReadOnly text, InterestParameters text, OprBrID text);
CREATE TABLE IF NOT EXISTS CRT_tLoanMasterStaff (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  LonID text NOT NULL, LonType text, DLonType text, LonAcctNo text, LSONo text, LSONUM text, LSODte text, Name text,
  LonAmt double precision, LonDte text, LonExpyDte text, VehType text, RecType text, RepayPerd text, PrinRecPerdYrs text,
  PrinRecPerdMnths text, PrinRecPerdDays text, PrinInstAmt double precision, PrinRecStrtDte text, IntRecPerd text,
  IntInstAmt double precision, IntRecStrtDte text, MoratPrdMnth text, MoratPrdDays text, ROI text, IntParam text,
  BrName text, Street text, City text, State text, Pincode text, Phone text, Remarks text);

INSERT INTO SAM_tMenu VALUES
('M_TOPS', 'HOME', 'TOPS', 'Staff welfare / Top scores', '/UL_TopScores_Add.aspx', 'S', 'Top scores', 9),
('M_LOS', 'HOME', 'LOS', 'Loans / Loan on security', '/UL_LoanOfSecurity_Add.aspx', 'S', 'Loan on security', 10),
('M_LMSE', 'HOME', 'LMSE', 'Loans / Staff loan master entry', '/UL_LoanMasterStaffEntry_Add.aspx', 'S', 'Staff loan master entry', 11)
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tMenuRights VALUES
('MAKER', 'M_TOPS', 'M'), ('CHECKER', 'M_TOPS', 'C'),
('MAKER', 'M_LOS', 'M'), ('CHECKER', 'M_LOS', 'C'),
('MAKER', 'M_LMSE', 'M'), ('CHECKER', 'M_LMSE', 'C')
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tScreen VALUES
('TOPS', 'TOPS', 'S', 'M_TOPS', 'M', 'CRT_tTopScores', 'SlNo'),
('LOS', 'LOS', 'S', 'M_LOS', 'M', 'CRT_tLoanOfSecurity', 'AcctID'),
('LMSE', 'LMSE', 'S', 'M_LMSE', 'M', 'CRT_tLoanMasterStaff', 'LonID')
ON CONFLICT DO NOTHING;

INSERT INTO FRW_tListItem SELECT * FROM (VALUES
('FRZ', 'Yes', 'Y', 1), ('FRZ', 'No', 'N', 2),
('DODLEIN', 'Yes', 'Y', 1), ('DODLEIN', 'No', 'N', 2),
('VEHTYPE', 'Two wheeler', '2W', 1), ('VEHTYPE', 'Four wheeler', '4W', 2),
('RECTYPE', 'Salary deduction', 'SAL', 1), ('RECTYPE', 'Cash', 'CSH', 2)) V (Purpose, ItemText, ItemValue, SortNo)
WHERE NOT EXISTS (SELECT 1 FROM FRW_tListItem L WHERE L.Purpose = V.Purpose);

INSERT INTO FRW_tResource VALUES
('M_TOPS_PGCaption', 'en-GB', 'CAPTION', 'Top Scores'),
('M_TOPS_StudName', 'en-GB', 'CAPTION', 'Name of the student'),
('M_TOPS_RepBy', 'en-GB', 'CAPTION', 'Represented By(Delegate Name)'),
('M_TOPS_MarksObtain', 'en-GB', 'CAPTION', 'Marks Obtained'),
('M_TOPS_Percentge', 'en-GB', 'CAPTION', 'Percentage(%)'),
('M_TOPS_YrPass', 'en-GB', 'CAPTION', 'Month & Year of Passing'),
('M_TOPS_InstitName', 'en-GB', 'CAPTION', 'Name of the institution'),
('M_TOPS_Remarks', 'en-GB', 'CAPTION', 'Remarks'),
('M_TOPS_Rank', 'en-GB', 'CAPTION', 'Rank'),
('M_TOPS_AmountSaction', 'en-GB', 'CAPTION', 'Amount Sactioned'),
('M_TOPS_Board', 'en-GB', 'CAPTION', 'Board'),
('M_TOPS_AwardGiven', 'en-GB', 'CAPTION', 'Award Given'),
('M_TOPS_Branch', 'en-GB', 'CAPTION', 'Branch'),
('M_TOPS_PaymentDt', 'en-GB', 'CAPTION', 'Payment Date'),
('M_TOPS_VouchrNo', 'en-GB', 'CAPTION', 'Voucher No'),
('M_TOPS_WheReject', 'en-GB', 'CAPTION', 'Whether Rejected'),
('M_TOPS_SlNo', 'en-GB', 'CAPTION', 'SL.No'),
('M_LOS_PGCaption', 'en-GB', 'CAPTION', 'Loan On Security'),
('M_LOS_LODNo', 'en-GB', 'CAPTION', 'LODNo'),
('M_LOS_Address', 'en-GB', 'CAPTION', 'Address'),
('M_LOS_BTNInterestParameters', 'en-GB', 'CAPTION', 'InterestParameters'),
('M_LOS_LienBrID', 'en-GB', 'CAPTION', 'BrID'),
('M_LOS_LienPrdID', 'en-GB', 'CAPTION', 'PrdID'),
('M_LOS_LienAcctID', 'en-GB', 'CAPTION', 'AcctID'),
('M_LOS_LienLoanAmount', 'en-GB', 'CAPTION', 'DepositAmount'),
('M_LOS_OpeningDate', 'en-GB', 'CAPTION', 'OpeningDate'),
('M_LOS_ExpiryDate', 'en-GB', 'CAPTION', 'ExpiryDate'),
('M_LOS_LienROI', 'en-GB', 'CAPTION', 'LienROI'),
('M_LOS_AcctID', 'en-GB', 'CAPTION', 'AcctID'),
('M_LOS_BankName', 'en-GB', 'CAPTION', 'Bank Name'),
('M_LOS_BranchName', 'en-GB', 'CAPTION', 'Branch Name'),
('M_LOS_LoanAmount', 'en-GB', 'CAPTION', 'Loan Amount'),
('M_LOS_DateOfSanction', 'en-GB', 'CAPTION', 'Date Of Sanction'),
('M_LOS_DateOfExpiry', 'en-GB', 'CAPTION', 'Date Of Expiry'),
('M_LOS_ROI', 'en-GB', 'CAPTION', 'Rate Of Interest'),
('M_LOS_TransactionDate', 'en-GB', 'CAPTION', 'Transaction Date'),
('M_LOS_DODUnderLein', 'en-GB', 'CAPTION', 'DODUnderLein'),
('M_LOS_JVNO', 'en-GB', 'CAPTION', 'JV NO'),
('M_LOS_SecurityDetails', 'en-GB', 'CAPTION', 'SecurityDetails'),
('M_LOS_PurchaseDetails', 'en-GB', 'CAPTION', 'LoanDetails'),
('M_LOS_LienDetails', 'en-GB', 'CAPTION', 'LienDetails'),
('M_LMSE_PGCaption', 'en-GB', 'CAPTION', 'Staff Loan Master Entry'),
('M_LMSE_LonType', 'en-GB', 'CAPTION', 'Loan Type'),
('M_LMSE_LonID', 'en-GB', 'CAPTION', 'Loan ID'),
('M_LMSE_LonAcctNo', 'en-GB', 'CAPTION', 'Loan Account No'),
('M_LMSE_LSONo', 'en-GB', 'CAPTION', 'LSO No'),
('M_LMSE_LSODte', 'en-GB', 'CAPTION', 'LSO Date'),
('M_LMSE_Name', 'en-GB', 'CAPTION', 'Name'),
('M_LMSE_PrinRecStrtDte', 'en-GB', 'CAPTION', 'Principal Recovery Start Date'),
('M_LMSE_IntRecStrtDte', 'en-GB', 'CAPTION', 'Interest Recovery Start Date'),
('M_LMSE_Remarks', 'en-GB', 'CAPTION', 'Remarks'),
('M_LMSE_PrinRecPerdYrs', 'en-GB', 'CAPTION', 'Principal Recovery Period Yrs'),
('M_LMSE_PrinRecPerdDays', 'en-GB', 'CAPTION', 'Principal Recovery Period Days'),
('M_LMSE_PrinRecPerdMnths', 'en-GB', 'CAPTION', 'Principal Recovery Period Months'),
('M_LMSE_InterestRate', 'en-GB', 'CAPTION', 'Rate of Interest'),
('M_LMSE_PrinInstAmt', 'en-GB', 'CAPTION', 'Principal Installment Amount'),
('M_LMSE_IntInstAmt', 'en-GB', 'CAPTION', 'Interest Installment Amount'),
('M_LMSE_MoratPrdMnth', 'en-GB', 'CAPTION', 'Moratorium Periods Months'),
('M_LMSE_MoratPrdDays', 'en-GB', 'CAPTION', 'Moratorium Period Days'),
('M_LMSE_LonExpyDte', 'en-GB', 'CAPTION', 'Loan Expiry Date'),
('M_LMSE_LonAmt', 'en-GB', 'CAPTION', 'Loan Amount'),
('M_LMSE_LonDte', 'en-GB', 'CAPTION', 'Loan Date'),
('M_LMSE_VehType', 'en-GB', 'CAPTION', 'Vehicle Type'),
('M_LMSE_RecType', 'en-GB', 'CAPTION', 'Recovery Type'),
('M_LMSE_RepayPerd', 'en-GB', 'CAPTION', 'Repayment Period'),
('M_LMSE_IntRecPerd', 'en-GB', 'CAPTION', 'Interest Recovery Period'),
('M_LMSE_BrName', 'en-GB', 'CAPTION', 'Branch Name'),
('M_LMSE_Street', 'en-GB', 'CAPTION', 'Street'),
('M_LMSE_City', 'en-GB', 'CAPTION', 'City'),
('M_LMSE_State', 'en-GB', 'CAPTION', 'State'),
('M_LMSE_Pincode', 'en-GB', 'CAPTION', 'Pincode'),
('M_LMSE_Phone', 'en-GB', 'CAPTION', 'Phone')
ON CONFLICT DO NOTHING;

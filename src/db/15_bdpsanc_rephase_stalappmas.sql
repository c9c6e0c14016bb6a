-- The BDP sanction, rephasement and staff loan application registers (OM_Base row layout).
CREATE TABLE IF NOT EXISTS CRT_tBDPSanction (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SI_No text NOT NULL, Branch_Name text, Date_Of_Receipt text, No_Of_Ac_Sanctioned double precision,
  Amount double precision, MonthName text, YearName text, Verified_On text, Remarks text);
CREATE TABLE IF NOT EXISTS CRT_tRephaseReg (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SI_No text NOT NULL, LANo text, Branch_Id text, Product_Name text, Loan_Acc_No text, Name_Of_The_Borrower text,
  As_On_Date text, Org_Sanction_Amt double precision, Prin_Bal_OutStanding double precision, Org_Repay_Period text,
  Amt_Rephased double precision, Dat_Of_Rephasement text, Rephase_Period text, Rat_Of_Int_Rephase double precision,
  Int_Penalty_Chages_Paid text, Reason_Rephase text, Manager_Provide_Loan text, OprBrID text);
CREATE TABLE IF NOT EXISTS CRT_tStaff_Loan_App_Master (
  HDU_PK_ID serial PRIMARY KEY, RecStatus text NOT NULL, OprtnTag text NOT NULL,
  MakerId text, MakerDate text, CheckerId text, CheckerDate text,
  SI_No text NOT NULL, Date_Of_Receipt text, Branch text, Loan_Application_No text, Employee_No text,
  Employee_Name text, Designation text, BranchWhereWorking text, Type_Of_Loan text, Purpose text,
  Loan_Amount_Requested double precision, Amount_Recommended double precision, Amount_Sanctioned double precision,
  Date_Of_Sanction text, Remarks text);

INSERT INTO SAM_tMenu VALUES
('M_BDP', 'HOME', 'BDP', 'Loans / BDP sanction', '/UL_BDPSANC_Add.aspx', 'S', 'BDP sanction', 51),
('M_RPH', 'HOME', 'RPH', 'Loans / Rephasement register', '/UL_RephaseReg_Add.aspx', 'S', 'Rephasement register', 52),
('M_SLA', 'HOME', 'SLA', 'Loans / Staff loan application master', '/UL_STALAPPMAS_Add.aspx', 'S', 'Staff loan application master', 53)
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tMenuRights VALUES
('MAKER', 'M_BDP', 'M'), ('CHECKER', 'M_BDP', 'C'),
('MAKER', 'M_RPH', 'M'), ('CHECKER', 'M_RPH', 'C'),
('MAKER', 'M_SLA', 'M'), ('CHECKER', 'M_SLA', 'C')
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tScreen VALUES
('BDP', 'BDP', 'S', 'M_BDP', 'M', 'CRT_tBDPSanction', 'SI_No'),
('RPH', 'RPH', 'S', 'M_RPH', 'M', 'CRT_tRephaseReg', 'SI_No'),
('SLA', 'SLA', 'S', 'M_SLA', 'M', 'CRT_tStaff_Loan_App_Master', 'SI_No')
ON CONFLICT DO NOTHING;

INSERT INTO FRW_tResource VALUES
('M_BDP_PGCaption', 'en-GB', 'CAPTION', 'BDP Sanction'),
('M_BDP_SI_No', 'en-GB', 'CAPTION', 'Serial No'),
('M_BDP_Branch_Name', 'en-GB', 'CAPTION', 'Branch Name'),
('M_BDP_Date_Of_Receipt', 'en-GB', 'CAPTION', 'Date Of Receipt'),
('M_BDP_No_Of_Ac_Sanctioned', 'en-GB', 'CAPTION', 'No Of Account Sanctioned'),
('M_BDP_Amount', 'en-GB', 'CAPTION', 'Amount'),
('M_BDP_Verified_On', 'en-GB', 'CAPTION', 'Verified On'),
('M_BDP_Remarks', 'en-GB', 'CAPTION', 'Remarks'),
('M_BDP_MonthName', 'en-GB', 'CAPTION', 'Month'),
('M_BDP_YearName', 'en-GB', 'CAPTION', 'Year'),
('M_RPH_PGCaption', 'en-GB', 'CAPTION', 'Rephasement Register'),
('M_RPH_SI_No', 'en-GB', 'CAPTION', 'Serial No'),
('M_RPH_LANo', 'en-GB', 'CAPTION', 'LANo'),
('M_RPH_Branch_Id', 'en-GB', 'CAPTION', 'Branch Id'),
('M_RPH_Product_Name', 'en-GB', 'CAPTION', 'Product Name'),
('M_RPH_Loan_Acc_No', 'en-GB', 'CAPTION', 'Loan Acc No'),
('M_RPH_Name_Of_The_Borrower', 'en-GB', 'CAPTION', 'Name Of The Borrower'),
('M_RPH_As_On_Date', 'en-GB', 'CAPTION', 'As On Date'),
('M_RPH_Org_Sanction_Amt', 'en-GB', 'CAPTION', 'Original Sanction Amount'),
('M_RPH_Prin_Bal_OutStanding', 'en-GB', 'CAPTION', 'Principal Balance OutStanding'),
('M_RPH_Org_Repay_Period', 'en-GB', 'CAPTION', 'Original Repayment Period'),
('M_RPH_Amt_Rephased', 'en-GB', 'CAPTION', 'Amount Rephased'),
('M_RPH_Dat_Of_Rephasement', 'en-GB', 'CAPTION', 'Date Of Rephasement'),
('M_RPH_Rephase_Period', 'en-GB', 'CAPTION', 'Rephasement Period'),
('M_RPH_Rat_Of_Int_Rephase', 'en-GB', 'CAPTION', 'Rate Of Interest at the Time Of Rephasement'),
('M_RPH_Int_Penalty_Chages_Paid', 'en-GB', 'CAPTION', 'Whether Upto Interest Penalty Charges Paid'),
('M_RPH_Reason_Rephase', 'en-GB', 'CAPTION', 'Reason For Rephasement'),
('M_RPH_Manager_Provide_Loan', 'en-GB', 'CAPTION', 'Manager Who Originally Provide The Loan'),
('M_SLA_PGCaption', 'en-GB', 'CAPTION', 'Staff Loan Application Master'),
('M_SLA_SI_No', 'en-GB', 'CAPTION', 'Serial No'),
('M_SLA_Date_Of_Receipt', 'en-GB', 'CAPTION', 'Date Of Receipt'),
('M_SLA_Branch', 'en-GB', 'CAPTION', 'Branch'),
('M_SLA_Loan_Application_No', 'en-GB', 'CAPTION', 'Loan Application No'),
('M_SLA_Employee_No', 'en-GB', 'CAPTION', 'Employee No'),
('M_SLA_Employee_Name', 'en-GB', 'CAPTION', 'Employee Name'),
('M_SLA_Date_Of_Sanction', 'en-GB', 'CAPTION', 'Date Of Sanction'),
('M_SLA_Remarks', 'en-GB', 'CAPTION', 'Remarks'),
('M_SLA_BranchWhereWorking', 'en-GB', 'CAPTION', 'BranchWhereWorking'),
('M_SLA_Designation', 'en-GB', 'CAPTION', 'Designation'),
('M_SLA_Type_Of_Loan', 'en-GB', 'CAPTION', 'Type Of Loan'),
('M_SLA_Purpose', 'en-GB', 'CAPTION', 'Purpose'),
('M_SLA_Loan_Amount_Requested', 'en-GB', 'CAPTION', 'Loan Amount Requested'),
('M_SLA_Amount_Recommended', 'en-GB', 'CAPTION', 'Amount Recommended'),
('M_SLA_Amount_Sanctioned', 'en-GB', 'CAPTION', 'Amount Sanctioned')
ON CONFLICT DO NOTHING;

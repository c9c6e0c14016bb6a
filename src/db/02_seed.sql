-- WELNONO seed rows: one bank and branch, a maker and a checker, the menus, screens and texts.
INSERT INTO SAM_tBank (BnkName, CmpName, PrdDesc) SELECT 'WELNONO Bank', 'WELNONO Co-operative Bank Ltd', 'Loan unit registers' WHERE NOT EXISTS (SELECT 1 FROM SAM_tBank);
INSERT INTO SAM_tBranch VALUES ('001', 'Main Branch', 'INR', 'en-GB', '14/12/2026') ON CONFLICT DO NOTHING;
INSERT INTO SAM_tUser VALUES ('MAKER1', 'maker1', 'MAKER', '001', 'en-GB'), ('CHECKER1', 'checker1', 'CHECKER', '001', 'en-GB'),
('VIEWER1', 'viewer1', 'VIEWER', '001', 'en-GB') ON CONFLICT DO NOTHING;

INSERT INTO SAM_tMenu VALUES
('HOME', NULL, '', '', '/UI_Home.aspx', 'M', 'Home', 0),
('M_LAM', 'HOME', 'LAM', 'Loans / Loan application master', '/UL_LoanAppMaster_Add.aspx', 'S', 'Loan application master', 1)
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tMenuRights VALUES
('MAKER', 'HOME', 'M'), ('CHECKER', 'HOME', 'C'), ('VIEWER', 'HOME', 'V'),
('MAKER', 'M_LAM', 'M'), ('CHECKER', 'M_LAM', 'C')
ON CONFLICT DO NOTHING;
INSERT INTO SAM_tScreen VALUES
('LAM', 'LAM', 'S', 'M_LAM', 'M', 'CRT_tLoanAPPMaster', 'SI_No')
ON CONFLICT DO NOTHING;

INSERT INTO FRW_tResource VALUES
('P038', 'en-GB', 'MSG', 'Do you want to go on all the same?'),
('P039', 'en-GB', 'MSG', 'Do you want to go on to the child screens?'),
('Vald014', 'en-GB', 'MSG', 'The settlement option is not known.'),
('V009', 'en-GB', 'MSG', 'The settlement option could not be read.'),
('SAM001', 'en-GB', 'MSG', 'You may not open this menu.'),
('ERRPAGE', 'en-GB', 'MSG', 'The request could not be completed. Error'),
('L001', 'en-GB', 'MSG', 'Enter your user id.'),
('L002', 'en-GB', 'MSG', 'The user id or password is wrong.'),
('OM001', 'en-GB', 'MSG', 'Record {0} is saved and waits for authorisation.'),
('OM002', 'en-GB', 'MSG', 'Draft of record {0} is saved.'),
('OM003', 'en-GB', 'MSG', 'Record {0} is authorised.'),
('OM004', 'en-GB', 'MSG', 'Record {0} is rejected.'),
('OM005', 'en-GB', 'MSG', 'Deletion of record {0} waits for authorisation.'),
('OM006', 'en-GB', 'MSG', 'Enter {0}.'),
('OM007', 'en-GB', 'MSG', 'Record {0} already exists.'),
('OM008', 'en-GB', 'MSG', 'Record {0} is not found.'),
('OM009', 'en-GB', 'MSG', 'A change to record {0} already waits for authorisation.'),
('OM010', 'en-GB', 'MSG', 'The maker of record {0} may not authorise it.'),
('RS_D', 'en-GB', 'MSG', 'Draft'),
('RS_U', 'en-GB', 'MSG', 'Unauthorised'),
('RS_A', 'en-GB', 'MSG', 'Authorised'),
('RS_H', 'en-GB', 'MSG', 'History'),
('RS_R', 'en-GB', 'MSG', 'Rejected'),
('M_LAM_Address', 'en-GB', 'CAPTION', 'Address'),
('M_LAM_AMOUNT_Applied', 'en-GB', 'CAPTION', 'AMOUNT Applied'),
('M_LAM_AMOUNT_Recommended', 'en-GB', 'CAPTION', 'AMOUNT Recommended'),
('M_LAM_Amount_Sanctioned', 'en-GB', 'CAPTION', 'Amount Sanctioned'),
('M_LAM_BCSReceivedOn', 'en-GB', 'CAPTION', 'BCS Received On'),
('M_LAM_Branch_ID', 'en-GB', 'CAPTION', 'Branch ID'),
('M_LAM_Customer_ID', 'en-GB', 'CAPTION', 'Customer/Folio NO'),
('M_LAM_Dat_Of_Despatch', 'en-GB', 'CAPTION', 'Date Of Despatch'),
('M_LAM_Dat_Of_Query_Raised', 'en-GB', 'CAPTION', 'Date Of Query Raised'),
('M_LAM_Dat_Of_RemainderBCS', 'en-GB', 'CAPTION', 'Date Of RemainderBCS'),
('M_LAM_Dat_Of_RemainderEUC', 'en-GB', 'CAPTION', 'Date Of RemainderEUC'),
('M_LAM_Dat_Of_Reply_Received', 'en-GB', 'CAPTION', 'Date Of Reply Received'),
('M_LAM_Dat_Of_Sanction', 'en-GB', 'CAPTION', 'Date Of Sanction'),
('M_LAM_Date_Of_Receipt', 'en-GB', 'CAPTION', 'Date Of Receipt'),
('M_LAM_EMP_Name', 'en-GB', 'CAPTION', 'Employee Name'),
('M_LAM_EMP_No', 'en-GB', 'CAPTION', 'Employee No'),
('M_LAM_EUCReceivedOn', 'en-GB', 'CAPTION', 'EUC Received On'),
('M_LAM_LoanAccNo', 'en-GB', 'CAPTION', 'Loan Acc No'),
('M_LAM_Member_No', 'en-GB', 'CAPTION', 'Member No'),
('M_LAM_PGCaption', 'en-GB', 'CAPTION', 'Loan Application Master'),
('M_LAM_Product_ID', 'en-GB', 'CAPTION', 'Product ID'),
('M_LAM_Pupose_Of_Loan', 'en-GB', 'CAPTION', 'Purpose Of Loan'),
('M_LAM_Query_Raised', 'en-GB', 'CAPTION', 'Query_Raised'),
('M_LAM_Remarks', 'en-GB', 'CAPTION', 'Remarks'),
('M_LAM_Reply_Received', 'en-GB', 'CAPTION', 'Reply Received'),
('M_LAM_Sanction_Authority', 'en-GB', 'CAPTION', 'Sanction Authority'),
('M_LAM_Sector_Code_No', 'en-GB', 'CAPTION', 'Sector Code No'),
('M_LAM_SI_No', 'en-GB', 'CAPTION', 'Serial No')
ON CONFLICT DO NOTHING;

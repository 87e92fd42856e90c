-- Stand-in for a company data file of the time-and-billing system (another program, which
-- makes the real one). Only the tables and columns that the program's SQL uses, and a few rows.
-- Make a data file with:  sqlite3 Company.mdb < stubs/company.sql
-- Yes/No columns hold -1 and 0, as Jet keeps them.
CREATE TABLE Company (CoName VARCHAR(100), CoAddress VARCHAR(255));
CREATE TABLE Miscellaneous (VersionNum VARCHAR(10));
CREATE TABLE SecurityTable (ModuleID INT, EmployeeID VARCHAR(15), Settings MEMO);
CREATE TABLE EmpSecurityTemplate (SettingName VARCHAR(50), ModuleID INT, Settings MEMO);
CREATE TABLE BQUsers (UserID GUID PRIMARY KEY, EmployeeID VARCHAR(15), LoginTime DATETIME, Misc1 VARCHAR(50), Misc2 VARCHAR(50));
CREATE TABLE WebUsers (EmployeeID VARCHAR(15) NOT NULL, Misc1 VARCHAR(50), Misc2 VARCHAR(50));
CREATE TABLE BQLicense (ProductCode VARCHAR(20), LicKey VARCHAR(50), NumofUsers VARCHAR(10), LastUpdated VARCHAR(30));
CREATE TABLE BQSTable (ParamName VARCHAR(100), ParamValue VARCHAR(255));
CREATE TABLE CustomLabel (cTableName VARCHAR(50), cFieldName VARCHAR(50), cFieldCaption VARCHAR(100), cFieldMask VARCHAR(50), cFieldType VARCHAR(20));
CREATE TABLE Employee (EmployeeID VARCHAR(15) PRIMARY KEY, EmpLName VARCHAR(50), EmpFName VARCHAR(50), EmpMI VARCHAR(5),
  Status VARCHAR(20), IsSub BIT DEFAULT 0, EmpManager VARCHAR(15), BQUser BIT DEFAULT 0, EmpNSS VARCHAR(50),
  EmpBillRate DOUBLE, EmpCostRate DOUBLE, EmpOTBillRate DOUBLE, EmpOTCostRate DOUBLE, OverheadFactor DOUBLE,
  StandardHours DOUBLE, StandardDayHours DOUBLE, AutoOTCheck BIT DEFAULT 0, EmpTitle VARCHAR(50), LastUpdated DATETIME);
CREATE TABLE Project (ProjectID VARCHAR(25) PRIMARY KEY, ProjectName VARCHAR(100), ClientID VARCHAR(25), ProjectStatus VARCHAR(20),
  ProjectConType VARCHAR(20), AutoApproveTE BIT DEFAULT 0, FSID VARCHAR(25), FSID2 VARCHAR(25), ACRateSwitch BIT DEFAULT 0,
  calc_RetainerPaid DOUBLE, ProjectRetainApply DOUBLE, LastUpdated DATETIME);
CREATE TABLE Activity (ActivityID VARCHAR(25) PRIMARY KEY, ActivityDescription VARCHAR(100), Billable BIT DEFAULT -1,
  ActivityBillable BIT DEFAULT -1, isInActive BIT DEFAULT 0, AC_BillRate DOUBLE, AC_CostRate DOUBLE, OTBR DOUBLE, LastUpdated DATETIME);
CREATE TABLE ProjectControl (ProjectID VARCHAR(25), ControlID VARCHAR(25), ControlType INT);
CREATE TABLE EmployeeControl (EmployeeID VARCHAR(15), ControlID VARCHAR(25), ControlType INT);
CREATE TABLE EmployeeProjectData (LineID GUID PRIMARY KEY, ID VARCHAR(25), EmployeeID VARCHAR(15), ProjectID VARCHAR(25), Units DOUBLE,
  IsExpense BIT DEFAULT 0, LastUpdated DATETIME);
CREATE TABLE TimeEntry (TEID VARCHAR(40) PRIMARY KEY, EmployeeID VARCHAR(15), ProjectID VARCHAR(25), ProjectName VARCHAR(100),
  ActivityID VARCHAR(25), TEHours DOUBLE, ahours DOUBLE, TEDescription VARCHAR(255), TEDate DATETIME, TEBill BIT,
  TEBillRate DOUBLE, TEcostRate DOUBLE, TETax1 DOUBLE, TETax2 DOUBLE, TETax3 DOUBLE, TEMemo MEMO, TEMemoExists BIT, TEPosted BIT,
  TEXtraWork BIT, StartTime INT, StopTime INT, TEOT BIT, TEFlag1 BIT, TEFlag2 BIT, TEFlag3 BIT, TETaxFlag BIT, isSub BIT,
  TECompTime BIT, LastUpdated DATETIME, ApprovedBy VARCHAR(15), ApprovalStatus INT);
CREATE TABLE FeeScheduleDetail (FSID VARCHAR(25), ActivityID VARCHAR(25), EmployeeID VARCHAR(15), EGID VARCHAR(25), AGID VARCHAR(25),
  FSBillRate DOUBLE, FSCostRate DOUBLE, FSOTMulti DOUBLE, FSDirectMulti DOUBLE, FSBRMarkup DOUBLE, FSMinHours DOUBLE);
CREATE TABLE ActivityGroupDetail (AGID VARCHAR(25), ActivityID VARCHAR(25));
CREATE TABLE EmployeeGroup (EGID VARCHAR(25) PRIMARY KEY, EGName VARCHAR(100), IsVendorGroup BIT DEFAULT 0, LastUpdated DATETIME);
CREATE TABLE EmployeeGroupDetail (EGDetailID GUID PRIMARY KEY, EGID VARCHAR(25), EmployeeID VARCHAR(15), LastUpdated DATETIME);
CREATE TABLE TransactionTable (TransID VARCHAR(40), ProjectID VARCHAR(25), InvRetainerAmtApplied DOUBLE);
CREATE TABLE Payment (TransID VARCHAR(40), PayAmt DOUBLE);

INSERT INTO Company VALUES ('Example Engineering Ltd', '1 Main Street');
INSERT INTO Miscellaneous VALUES ('10.00');
-- SUPERVISOR's password is "admin" and JSMITH's "john": the first field of Settings is the
-- password as the program's DoEncrypt writes it; the flag after it turns security on.
INSERT INTO SecurityTable VALUES (0, 'SUPERVISOR', 'FB1FD176914F|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|');
INSERT INTO SecurityTable VALUES (0, 'JSMITH', '1139FA2AD6|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|');
INSERT INTO EmpSecurityTemplate VALUES ('Full Access', 0, 'x|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|');
INSERT INTO EmpSecurityTemplate VALUES ('Time Entry Only', 0, 'x|1|1|1|1|0|0|0|0|1|1|1|1|1|1|1|1|1|1|0|0|0|1|0|1|');
INSERT INTO WebUsers VALUES ('JSMITH', 'AS09E', NULL);
INSERT INTO BQLicense VALUES ('AS09E', '', '', '');
INSERT INTO BQSTable VALUES ('FRMTIMECARD_ALLOW_ZEROHOUR_ENTRY', '0');
INSERT INTO CustomLabel VALUES ('Employee', 'EmployeeID', 'Employee', '', 'Text');
INSERT INTO CustomLabel VALUES ('Project', 'ProjectID', 'Project', '', 'Text');
INSERT INTO CustomLabel VALUES ('Client', 'ClientID', 'Client', '', 'Text');
INSERT INTO CustomLabel VALUES ('Vendor', 'VendorID', 'Vendor', '', 'Text');
INSERT INTO CustomLabel VALUES ('Company', 'CoName', 'Company', '', 'Text');
INSERT INTO CustomLabel VALUES ('Activity Code', 'ActivityID', 'Activity', '', 'Text');
INSERT INTO Employee VALUES ('JSMITH', 'Smith', 'John', 'A', 'Active', 0, NULL, -1, 'Full Access', 90, 40, 120, 55, 1.25, 40, 8, 0, 'Engineer', NULL);
INSERT INTO Employee VALUES ('MJONES', 'Jones', 'Mary', 'B', 'Active', 0, 'JSMITH', 0, '', 80, 35, 100, 45, 1.1, 40, 8, 0, 'Designer', NULL);
INSERT INTO Employee VALUES ('SUPERVISOR', 'Supervisor', 'System', '', 'Active', 0, NULL, 0, '', 0, 0, 0, 0, 1, 40, 8, 0, NULL, NULL);
INSERT INTO Project VALUES ('P-100', 'Bridge Design', 'C-1', 'Active', 'Hourly', 0, NULL, NULL, -1, 0, 0, NULL);
INSERT INTO Project VALUES ('P-200', 'Office Fit-out', 'C-2', 'Active', 'Hourly', 0, NULL, NULL, 0, 0, 0, NULL);
INSERT INTO Activity VALUES ('DESIGN', 'Design work', -1, -1, 0, 120, 50, 150, NULL);
INSERT INTO Activity VALUES ('MEET', 'Client meeting', -1, -1, 0, 100, 45, 130, NULL);
INSERT INTO EmployeeGroup VALUES ('ALL', 'All employees', 0, NULL);
INSERT INTO EmployeeGroup VALUES ('ENG', 'Engineers', 0, NULL);
INSERT INTO EmployeeGroupDetail VALUES (X'E004253F894FD3119A0C0305E82C3301', 'ENG', 'JSMITH', NULL);

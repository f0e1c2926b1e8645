-- Stand-in for the results database that LorraTix reads over ODBC: only the tables and columns
-- that the SQL in src/FrmLorraTix.vb uses, and a handful of sample results. Reloading it starts
-- the database afresh.
DROP DATABASE IF EXISTS LorraTix;
CREATE DATABASE LorraTix;
USE LorraTix;

CREATE TABLE SystemType (ID INT PRIMARY KEY, ShortDescription VARCHAR(50));
CREATE TABLE Unit (ID INT PRIMARY KEY, Name VARCHAR(50), SystemTypeID INT);
CREATE TABLE Program (ID INT PRIMARY KEY, Name VARCHAR(50));
CREATE TABLE ProgramParameterType (ID INT PRIMARY KEY, ShortDescription VARCHAR(50));
CREATE TABLE ProgramParameter (ProgramID INT, ProgramParameterTypeID INT, ParameterValue DOUBLE,
  LimitHigh DOUBLE, LimitLow DOUBLE);
CREATE TABLE ResultStatusType (ID INT PRIMARY KEY, LanguageConstant VARCHAR(50));
CREATE TABLE Result (ID INT PRIMARY KEY, ProgramID INT, ResultDateTime DATETIME, UnitID INT,
  ResultStatusTypeID INT);
CREATE TABLE ResultTightening (ResultID INT, FinalAngle DOUBLE, FinalTorque DOUBLE);
CREATE TABLE Tool (ID INT PRIMARY KEY, Identifier VARCHAR(50));
CREATE TABLE ResultToTool (ResultID INT, ToolID INT);
CREATE TABLE ResultValueType (ID INT PRIMARY KEY);
CREATE TABLE ResultValueInteger (ResultID INT, ResultValueTypeID INT);
CREATE TABLE ResultValueString (ResultID INT, ResultValueTypeID INT);
CREATE TABLE ResultValueFloat (ResultID INT, ResultValueTypeID INT);

INSERT INTO SystemType VALUES (1, 'Nutrunner');
INSERT INTO Unit VALUES (1, 'Station 10', 1), (2, 'Station 20', 1);
INSERT INTO Program VALUES (1, 'M8 flange'), (2, 'M6 cover');
INSERT INTO ProgramParameterType VALUES (1, 'Torque'), (2, 'Angle');
-- Program 2 lists its angle parameter first.
INSERT INTO ProgramParameter VALUES (1, 1, 25, 27.5, 22.5), (1, 2, 90, 120, 60),
  (2, 2, 45, 60, 30), (2, 1, 10, 11, 9);
INSERT INTO ResultStatusType VALUES (1, 'RESULT_OK'), (2, 'RESULT_NOK');
-- 1004 has no unit and 1005 no tool: both end at "Select Result id from list".
INSERT INTO Result VALUES (1001, 1, '2026-12-01 08:15:00', 1, 1),
  (1002, 2, '2026-12-01 08:16:30', 2, 2), (1003, 1, '2026-12-01 08:18:05', 1, 2),
  (1004, 1, '2026-12-01 08:20:00', NULL, 1), (1005, 2, '2026-12-01 08:21:40', 2, 1);
INSERT INTO ResultTightening VALUES (1001, 95.5, 25.1), (1002, 60, 11.4), (1003, 58.2, 22.5),
  (1004, 90, 25), (1005, 40, 10);
INSERT INTO Tool VALUES (1, 'SN-100231'), (2, 'SN-100874');
INSERT INTO ResultToTool VALUES (1001, 1), (1002, 2), (1003, 1), (1004, 1);
INSERT INTO ResultValueType VALUES (1), (2), (3);
INSERT INTO ResultValueInteger VALUES (1001, 1), (1001, 2), (1002, 1);
INSERT INTO ResultValueString VALUES (1001, 3);
INSERT INTO ResultValueFloat VALUES (1002, 2), (1003, 2);

CREATE USER IF NOT EXISTS 'lorratix'@'localhost' IDENTIFIED BY 'lorratix';
GRANT SELECT ON LorraTix.* TO 'lorratix'@'localhost';

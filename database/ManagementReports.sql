-- The Management Reports database: its tables, stored procedures and the rows the program needs
-- in order to run (the report catalogue and the CSV path). The practice's own rows (branches, user
-- accounts, sales lines, clinics, targets ...) are its own and are not shipped.
--
-- The script is in the form the SQL Server stand-in (stubs/SqlServer) reads: SQLite SQL in blocks
-- split by GO, and each stored procedure a body of SQLite SQL under a header that declares its
-- parameters with SQL Server types. Dates are kept as 'yyyy-MM-dd HH:mm:ss' text. A list
-- parameter such as @BranchID holds comma-separated IDs; NULL or '0' stands for all of them.

CREATE TABLE ReportCategory (ReportCategoryID INTEGER PRIMARY KEY, CategoryName nvarchar(50), Access bit);
CREATE TABLE MiscValues (MiscValueName nvarchar(50) PRIMARY KEY, Value nvarchar(255));
CREATE TABLE Report (ReportID INTEGER PRIMARY KEY, ReportName nvarchar(100), UserFriendlyName nvarchar(100),
    ReportCategoryID int, Icon nvarchar(50), ReportTypeID int, Width int, Height int, [Left] int, [Top] int,
    CSV bit, Access bit, Email bit);
CREATE TABLE ReportParameter (ReportID int, ParameterName nvarchar(50), Optional bit, List bit);
CREATE TABLE ReportColumnColour (ReportID int, ColumnName nvarchar(50), Red int, Green int, Blue int, LeftAlign bit, YAxis bit);
CREATE TABLE ReportRelationship (ReportID int, ColumnName nvarchar(50), ChildReportID int);
CREATE TABLE ReportTwinning (ReportID int, TwinReportID int);

CREATE TABLE Branch (BranchID INTEGER PRIMARY KEY, BranchName nvarchar(50));
CREATE TABLE PatientSource (PatientSourceID INTEGER PRIMARY KEY, PatientSourceName nvarchar(50));
CREATE TABLE AppointmentType (AppointmentTypeID INTEGER PRIMARY KEY, AppointmentTypeName nvarchar(50));
CREATE TABLE AnalysisCode (AnalysisCodeID INTEGER PRIMARY KEY, AnalysisCodeName nvarchar(50));
CREATE TABLE AdjustmentReason (AdjustmentReasonID INTEGER PRIMARY KEY, AdjustmentReasonName nvarchar(50));
CREATE TABLE Promotion (PromotionID INTEGER PRIMARY KEY, PromotionName nvarchar(50));
-- Password holds the text as GlobalModule.EncryptText gives it; a NULL BranchID is every branch.
CREATE TABLE UserAccount (UserAccountID INTEGER PRIMARY KEY, FullName nvarchar(100), Password nvarchar(100),
    SuperUser bit, BranchID int);
CREATE TABLE Product (ProductID INTEGER PRIMARY KEY, ProductDescription nvarchar(100), ProductGroup nvarchar(50), Recurring bit);
CREATE TABLE SaleLine (SaleLineID INTEGER PRIMARY KEY, BranchID int, PatientID int, ProductID int, TransDate datetime, NetPrice money);
-- Sessions counts a full-day clinic as 1 and a half-day clinic as 0.5.
CREATE TABLE Clinic (ClinicID INTEGER PRIMARY KEY, BranchID int, ClinicDate datetime, Sessions float);
CREATE TABLE Target (TargetID INTEGER PRIMARY KEY, BranchID int, TargetName nvarchar(50), Money bit, AmountMoney money, AmountInt int);
-- IntervalType is D, W or M; EveryTime sends the report each time it runs.
CREATE TABLE ReportRecipient (ReportRecipientID INTEGER PRIMARY KEY, ReportID int, UserAccountID int, BranchID int,
    NextSend datetime, Interval int, IntervalType nchar(1), EveryTime bit);

INSERT INTO MiscValues VALUES ('CSV Path', '/tmp/ManagementReports/CSV'), ('Currency Symbol', '£');
INSERT INTO ReportCategory VALUES (1, 'Sales', 1), (2, 'Patients', 1);

-- ReportTypeID: 1 grid (or a CSV file when CSV is set), 2 pie chart, 3 column chart, 4 a report
-- window, whose ReportName is the form's class name.
INSERT INTO Report VALUES
    (1, 'ReportMonthlySales', 'Monthly Sales', 1, 'icons8-bar-chart-30', 4, 0, 0, 0, 0, 0, 1, 1),
    (2, 'ReportRecurringFees', 'Patients on Recurring Fees', 2, 'icons8-administrator-male-30', 4, 0, 0, 0, 0, 0, 1, 1),
    (3, 'ReportYearComparison', 'Sales Year Comparison', 1, 'icons8-bar-chart-30', 4, 0, 0, 0, 0, 0, 1, 1),
    (4, 'SalesByBranch', 'Sales by Branch', 1, 'icons8-bulleted-list-30', 1, 700, 400, 0, 0, 0, 1, 1),
    (5, 'SalesLines', 'Sales Lines', 1, 'icons8-bulleted-list-30', 1, 700, 500, 40, 40, 0, 1, 0),
    (6, 'SalesExport', 'Sales Export.csv', 1, 'icons8-audio-wave-20', 1, 0, 0, 0, 0, 1, 1, 0),
    (7, 'SalesByBranchChart', 'Sales by Branch Chart', 1, 'icons8-bar-chart-30', 3, 700, 400, 0, 420, 0, 1, 0),
    (8, 'SalesByProductGroup', 'Sales by Product Group', 1, 'icons8-bar-chart-30', 2, 600, 500, 0, 0, 0, 1, 0);

INSERT INTO ReportParameter VALUES
    (1, 'Month', 0, 0), (1, 'Year', 0, 0),
    (2, 'Year', 0, 0),
    (3, 'YearFrom', 0, 0), (3, 'YearTo', 0, 0),
    (4, 'BranchID', 1, 1), (4, 'DateFrom', 1, 0), (4, 'DateTo', 1, 0),
    (5, 'BranchID', 1, 1), (5, 'DateFrom', 1, 0), (5, 'DateTo', 1, 0),
    (6, 'AsAt', 0, 0), (6, 'BranchID', 1, 1),
    (7, 'BranchID', 1, 1), (7, 'DateFrom', 1, 0), (7, 'DateTo', 1, 0),
    (8, 'DateFrom', 1, 0), (8, 'DateTo', 1, 0);

-- YAxis marks a chart's pivot column, whose values label the points.
INSERT INTO ReportColumnColour VALUES
    (4, 'BranchName', 226, 239, 218, 1, 0), (4, 'Sales', 221, 235, 247, 0, 0), (4, 'Lines', 255, 242, 204, 0, 0),
    (5, 'BranchName', 226, 239, 218, 1, 0), (5, 'ProductDescription', 255, 255, 255, 1, 0),
    (7, 'BranchName', 255, 255, 255, 0, 1), (7, 'Sales', 91, 155, 213, 0, 0), (7, 'AverageSale', 237, 125, 49, 0, 0),
    (8, 'ProductGroup', 255, 255, 255, 0, 1), (8, 'Sales', 112, 173, 71, 0, 0);
INSERT INTO ReportRelationship VALUES (4, 'BranchName', 5);
INSERT INTO ReportTwinning VALUES (4, 7);
GO

CREATE PROCEDURE GetBranches
AS
SELECT BranchID, BranchName FROM Branch ORDER BY BranchName;
GO
CREATE PROCEDURE GetPatientSources
AS
SELECT PatientSourceID, PatientSourceName FROM PatientSource ORDER BY PatientSourceName;
GO
CREATE PROCEDURE GetAppointmentTypes
AS
SELECT AppointmentTypeID, AppointmentTypeName FROM AppointmentType ORDER BY AppointmentTypeName;
GO
CREATE PROCEDURE GetAnalysisCodes
AS
SELECT AnalysisCodeID, AnalysisCodeName FROM AnalysisCode ORDER BY AnalysisCodeName;
GO
CREATE PROCEDURE GetAdjustmentReasons
AS
SELECT AdjustmentReasonID, AdjustmentReasonName FROM AdjustmentReason ORDER BY AdjustmentReasonName;
GO
CREATE PROCEDURE GetPromotions
AS
SELECT PromotionID, PromotionName FROM Promotion ORDER BY PromotionName;
GO
CREATE PROCEDURE GetUserAccounts
AS
SELECT UserAccountID, FullName FROM UserAccount ORDER BY FullName;
GO
CREATE PROCEDURE GetCurrencySymbol
AS
SELECT Value FROM MiscValues WHERE MiscValueName = 'Currency Symbol';
GO
-- 1 for a user, 2 for a super user; no row when the password does not match a user of the branch.
CREATE PROCEDURE CheckLogin @Password nvarchar(100), @BranchID int
AS
SELECT CASE WHEN SuperUser = 1 THEN 2 ELSE 1 END AS LoginType FROM UserAccount
WHERE Password = @Password AND (@BranchID IS NULL OR BranchID IS NULL OR BranchID = @BranchID)
LIMIT 1;
GO

CREATE PROCEDURE ReportParametersByReportID @ReportID int
AS
SELECT ParameterName, Optional, List FROM ReportParameter WHERE ReportID = @ReportID;
GO
CREATE PROCEDURE ReportColumnColoursByReportID @ReportID int
AS
SELECT ColumnName, Red, Green, Blue, LeftAlign, YAxis FROM ReportColumnColour WHERE ReportID = @ReportID;
GO
CREATE PROCEDURE ReportRelationshipsByReportID @ReportID int
AS
SELECT ColumnName, ChildReportID FROM ReportRelationship WHERE ReportID = @ReportID;
GO
CREATE PROCEDURE ReportTwinningByReportID @ReportID int
AS
SELECT R.ReportID, R.ReportName, R.UserFriendlyName, R.ReportTypeID, IFNULL(R.Width, 0) AS Width,
    IFNULL(R.Height, 0) AS Height, IFNULL(R.[Left], 0) AS [Left], IFNULL(R.[Top], 0) AS [Top]
FROM ReportTwinning T INNER JOIN Report R ON R.ReportID = T.TwinReportID
WHERE T.ReportID = @ReportID;
GO

CREATE PROCEDURE GetReportRecipients
AS
SELECT RR.ReportRecipientID, R.UserFriendlyName, U.FullName AS RecipientName, B.BranchName, RR.NextSend,
    RR.Interval, RR.IntervalType, RR.EveryTime
FROM ReportRecipient RR
    INNER JOIN Report R ON R.ReportID = RR.ReportID
    INNER JOIN UserAccount U ON U.UserAccountID = RR.UserAccountID
    INNER JOIN Branch B ON B.BranchID = RR.BranchID
ORDER BY RR.ReportRecipientID;
GO
CREATE PROCEDURE CreateReportRecipient @ReportID int, @UserAccountID int, @BranchID int, @NextSend datetime,
    @Interval int, @IntervalType nchar(1), @EveryTime bit
AS
INSERT INTO ReportRecipient (ReportID, UserAccountID, BranchID, NextSend, Interval, IntervalType, EveryTime)
VALUES (@ReportID, @UserAccountID, @BranchID, @NextSend, @Interval, @IntervalType, @EveryTime);
GO
CREATE PROCEDURE UpdateReportRecipient @ReportRecipientID int, @NextSend datetime, @Interval int,
    @IntervalType nchar(1), @EveryTime bit
AS
UPDATE ReportRecipient SET NextSend = @NextSend, Interval = @Interval, IntervalType = @IntervalType, EveryTime = @EveryTime
WHERE ReportRecipientID = @ReportRecipientID;
GO
CREATE PROCEDURE DeleteReportRecipient @ReportRecipientID int
AS
DELETE FROM ReportRecipient WHERE ReportRecipientID = @ReportRecipientID;
GO
CREATE PROCEDURE GetTargets
AS
SELECT T.TargetID, B.BranchName, T.TargetName, T.Money, T.AmountMoney, T.AmountInt
FROM Target T INNER JOIN Branch B ON B.BranchID = T.BranchID
ORDER BY B.BranchName, T.TargetName;
GO
CREATE PROCEDURE UpdateTarget @TargetID int, @AmountMoney money, @AmountInt int
AS
UPDATE Target SET AmountMoney = @AmountMoney, AmountInt = @AmountInt WHERE TargetID = @TargetID;
GO

-- Monthly Sales: each branch's daily sales from the start of the year to the end of the month.
CREATE PROCEDURE ReportMonthlySales1 @Month int, @Year int
AS
SELECT B.BranchName, date(S.TransDate) AS TransDate, SUM(S.NetPrice) AS NetPrice,
    (SELECT Value FROM MiscValues WHERE MiscValueName = 'Currency Symbol') AS CurrencySymbol
FROM SaleLine S INNER JOIN Branch B ON B.BranchID = S.BranchID
WHERE CAST(strftime('%Y', S.TransDate) AS int) = @Year AND CAST(strftime('%m', S.TransDate) AS int) <= @Month
GROUP BY B.BranchName, date(S.TransDate)
ORDER BY B.BranchName, date(S.TransDate);
GO
-- Monthly Sales: the practice's clinics a day for the year to date; ThisMonth is 1 on the month's days.
CREATE PROCEDURE ReportMonthlySales2 @Month int, @Year int
AS
SELECT date(ClinicDate) AS ClinicDate, SUM(Sessions) AS ClinicCount,
    CASE WHEN CAST(strftime('%m', ClinicDate) AS int) = @Month THEN 1 ELSE 0 END AS ThisMonth
FROM Clinic
WHERE CAST(strftime('%Y', ClinicDate) AS int) = @Year AND CAST(strftime('%m', ClinicDate) AS int) <= @Month
GROUP BY date(ClinicDate)
ORDER BY date(ClinicDate);
GO
-- Patients on Recurring Fees: one row for each patient who paid a recurring fee in a month of the year.
CREATE PROCEDURE ReportRecurringFees @Year int
AS
SELECT B.BranchName, P.ProductDescription, MIN(S.TransDate) AS TransDate
FROM SaleLine S
    INNER JOIN Product P ON P.ProductID = S.ProductID AND P.Recurring = 1
    INNER JOIN Branch B ON B.BranchID = S.BranchID
WHERE CAST(strftime('%Y', S.TransDate) AS int) = @Year
GROUP BY B.BranchName, P.ProductDescription, S.PatientID, strftime('%m', S.TransDate)
ORDER BY B.BranchName, P.ProductDescription, MIN(S.TransDate);
GO
-- Sales Year Comparison: each branch's sales a month in the year.
CREATE PROCEDURE ReportYearComparison1 @Year int
AS
SELECT B.BranchName, date(S.TransDate, 'start of month') AS TransDate, SUM(S.NetPrice) AS NetPrice
FROM SaleLine S INNER JOIN Branch B ON B.BranchID = S.BranchID
WHERE CAST(strftime('%Y', S.TransDate) AS int) = @Year
GROUP BY B.BranchName, date(S.TransDate, 'start of month')
ORDER BY B.BranchName, date(S.TransDate, 'start of month');
GO
-- Sales Year Comparison: each product group's sales a month in the year.
CREATE PROCEDURE ReportYearComparison2 @Year int
AS
SELECT P.ProductGroup, date(S.TransDate, 'start of month') AS TransDate, SUM(S.NetPrice) AS NetPrice
FROM SaleLine S INNER JOIN Product P ON P.ProductID = S.ProductID
WHERE CAST(strftime('%Y', S.TransDate) AS int) = @Year
GROUP BY P.ProductGroup, date(S.TransDate, 'start of month')
ORDER BY P.ProductGroup, date(S.TransDate, 'start of month');
GO

-- Sales by Branch: the branch with the most sales is highlighted; BranchName leads to Sales Lines.
CREATE PROCEDURE SalesByBranch @BranchID nvarchar(4000), @DateFrom datetime, @DateTo datetime
AS
WITH Totals AS (
    SELECT B.BranchName, SUM(S.NetPrice) AS Sales, COUNT(*) AS Lines
    FROM SaleLine S INNER JOIN Branch B ON B.BranchID = S.BranchID
    WHERE (IFNULL(@BranchID, '0') = '0' OR ',' || @BranchID || ',' LIKE '%,' || B.BranchID || ',%')
        AND (@DateFrom IS NULL OR date(S.TransDate) >= date(@DateFrom))
        AND (@DateTo IS NULL OR date(S.TransDate) <= date(@DateTo))
    GROUP BY B.BranchName)
SELECT BranchName, printf('%.2f', Sales) AS Sales, Lines, BranchName AS OrderBy,
    CASE WHEN Sales = (SELECT MAX(Sales) FROM Totals) THEN '1' ELSE '0' END AS Highlight
FROM Totals ORDER BY OrderBy;
GO
CREATE PROCEDURE SalesLines @BranchID nvarchar(4000), @DateFrom datetime, @DateTo datetime
AS
SELECT S.TransDate, B.BranchName, P.ProductDescription, printf('%.2f', S.NetPrice) AS NetPrice
FROM SaleLine S
    INNER JOIN Branch B ON B.BranchID = S.BranchID
    INNER JOIN Product P ON P.ProductID = S.ProductID
WHERE (IFNULL(@BranchID, '0') = '0' OR ',' || @BranchID || ',' LIKE '%,' || B.BranchID || ',%')
    AND (@DateFrom IS NULL OR date(S.TransDate) >= date(@DateFrom))
    AND (@DateTo IS NULL OR date(S.TransDate) <= date(@DateTo))
ORDER BY S.TransDate, B.BranchName;
GO
-- Sales Export: each branch's sales a product group for the month up to the as at date.
CREATE PROCEDURE SalesExport @AsAt datetime, @BranchID nvarchar(4000)
AS
SELECT B.BranchName, P.ProductGroup, printf('%.2f', SUM(S.NetPrice)) AS Sales,
    B.BranchName || P.ProductGroup AS OrderBy, '0' AS Highlight
FROM SaleLine S
    INNER JOIN Branch B ON B.BranchID = S.BranchID
    INNER JOIN Product P ON P.ProductID = S.ProductID
WHERE (IFNULL(@BranchID, '0') = '0' OR ',' || @BranchID || ',' LIKE '%,' || B.BranchID || ',%')
    AND date(S.TransDate) BETWEEN date(@AsAt, 'start of month') AND date(@AsAt)
GROUP BY B.BranchName, P.ProductGroup
ORDER BY OrderBy;
GO
-- Sales by Branch Chart: Sales by Branch's twin, so it takes the same parameters.
CREATE PROCEDURE SalesByBranchChart @BranchID nvarchar(4000), @DateFrom datetime, @DateTo datetime
AS
SELECT B.BranchName, ROUND(SUM(S.NetPrice), 2) AS Sales, ROUND(AVG(S.NetPrice), 2) AS AverageSale
FROM SaleLine S INNER JOIN Branch B ON B.BranchID = S.BranchID
WHERE (IFNULL(@BranchID, '0') = '0' OR ',' || @BranchID || ',' LIKE '%,' || B.BranchID || ',%')
    AND (@DateFrom IS NULL OR date(S.TransDate) >= date(@DateFrom))
    AND (@DateTo IS NULL OR date(S.TransDate) <= date(@DateTo))
GROUP BY B.BranchName
ORDER BY B.BranchName;
GO
CREATE PROCEDURE SalesByProductGroup @DateFrom datetime, @DateTo datetime
AS
SELECT P.ProductGroup, ROUND(SUM(S.NetPrice), 2) AS Sales
FROM SaleLine S INNER JOIN Product P ON P.ProductID = S.ProductID
WHERE (@DateFrom IS NULL OR date(S.TransDate) >= date(@DateFrom))
    AND (@DateTo IS NULL OR date(S.TransDate) <= date(@DateTo))
GROUP BY P.ProductGroup
ORDER BY P.ProductGroup;
GO

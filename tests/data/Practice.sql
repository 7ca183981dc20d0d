-- A practice's own rows for the tests, loaded into a fresh copy of database/ManagementReports.sql.
-- It can be loaded again: it first deletes what it loads.
-- The category Tests holds reports whose parameters exercise the main window's panels and run
-- checks; they are never run, so they have no procedures. The category Zero Reports is empty.
-- Passwords are EncryptText("letmein") for Alice and EncryptText("secret") for Bob.
DELETE FROM Branch; DELETE FROM PatientSource; DELETE FROM AppointmentType; DELETE FROM AnalysisCode;
DELETE FROM AdjustmentReason; DELETE FROM Promotion; DELETE FROM UserAccount; DELETE FROM Product;
DELETE FROM SaleLine; DELETE FROM Clinic; DELETE FROM Target; DELETE FROM ReportRecipient;
DELETE FROM ReportCategory WHERE ReportCategoryID >= 100; DELETE FROM Report WHERE ReportID >= 100;
DELETE FROM ReportParameter WHERE ReportID >= 100;
UPDATE MiscValues SET Value = '/tmp/ManagementReports.Tests/CSV' WHERE MiscValueName = 'CSV Path';
INSERT INTO Branch VALUES (1, 'Bath'), (2, 'Bristol'), (3, 'Chippenham');
INSERT INTO PatientSource VALUES (1, 'Referral'), (2, 'Walk-in');
INSERT INTO AppointmentType VALUES (1, 'Eye Test'), (2, 'Hearing Test');
INSERT INTO AnalysisCode VALUES (1, 'Frames'), (2, 'Lenses');
INSERT INTO AdjustmentReason VALUES (1, 'Discount'), (2, 'Write-off');
INSERT INTO Promotion VALUES (1, 'Spring Offer'), (2, 'Two for One');
INSERT INTO UserAccount VALUES (1, 'Alice Admin', 'vFg13D8EAm0=', 1, NULL), (2, 'Bob Optom', 'sSfXXZ+v3Kw=', 0, 1);
INSERT INTO Product VALUES (1, 'Frames', 'Spectacles', 0), (2, 'Lenses', 'Spectacles', 0),
    (3, 'Eye Care Plan', 'Care Plans', 1), (4, 'Hearing Care Plan', 'Care Plans', 1);
INSERT INTO SaleLine (BranchID, PatientID, ProductID, TransDate, NetPrice) VALUES
    (1, 7, 1, '2026-01-15 10:00:00', 200),
    (2, 5, 3, '2026-02-03 09:00:00', 15), (1, 2, 3, '2026-02-04 09:00:00', 15),
    (1, 1, 1, '2026-03-02 10:00:00', 100), (1, 1, 2, '2026-03-02 10:05:00', 50),
    (1, 2, 3, '2026-03-03 09:00:00', 15), (1, 3, 1, '2026-03-10 11:00:00', 120),
    (2, 4, 1, '2026-03-02 14:00:00', 80), (2, 5, 3, '2026-03-04 09:00:00', 15),
    (2, 6, 4, '2026-03-05 09:00:00', 20),
    (1, 1, 1, '2025-03-12 10:00:00', 90), (2, 4, 2, '2025-07-01 10:00:00', 60);
INSERT INTO Clinic (BranchID, ClinicDate, Sessions) VALUES
    (1, '2026-02-10 00:00:00', 1), (1, '2026-03-02 00:00:00', 1), (2, '2026-03-02 00:00:00', 0.5),
    (1, '2026-03-03 00:00:00', 1);
INSERT INTO Target VALUES (1, 1, 'Monthly Sales', 1, 5000, NULL), (2, 1, 'Eye Tests', 0, NULL, 120);
INSERT INTO ReportRecipient VALUES (1, 1, 1, 1, '2026-04-01 08:00:00', 1, 'M', 0), (2, 2, 2, 2, '2026-04-15 18:00:00', 2, 'W', 0);
INSERT INTO ReportCategory VALUES (100, 'Tests', 1), (101, 'Zero Reports', 1);
INSERT INTO Report VALUES
    (100, 'CheckEverything', 'Check Everything', 100, '', 1, 0, 0, 0, 0, 0, 1, 0),
    (101, 'CheckSources', 'Check Sources', 100, '', 1, 0, 0, 0, 0, 0, 1, 0),
    (102, 'CheckBookings', 'Check Bookings', 100, '', 1, 0, 0, 0, 0, 0, 1, 0),
    (103, 'CheckDays', 'Check Days', 100, '', 1, 0, 0, 0, 0, 0, 1, 0);
INSERT INTO ReportParameter VALUES
    (100, 'BranchID', 0, 0), (100, 'PeriodType', 0, 0), (100, 'AsAt', 0, 0), (100, 'Mode', 0, 0),
    (100, 'Month', 0, 0), (100, 'Year', 0, 0), (100, 'YearFrom', 0, 0), (100, 'YearTo', 0, 0),
    (101, 'PatientSourceID', 0, 0), (101, 'AppointmentTypeID', 0, 0), (101, 'Date', 0, 0),
    (102, 'BookDateFrom', 1, 0), (102, 'BookDateTo', 1, 0), (102, 'ClinicDateFrom', 1, 0), (102, 'ClinicDateTo', 1, 0),
    (103, 'DateFrom', 1, 0), (103, 'DateTo', 1, 0), (103, 'Day', 1, 0), (103, 'WeekStart', 1, 0), (103, 'DDIFSO', 1, 0),
    (103, 'AnalysisCodeID', 1, 1), (103, 'AdjustmentReasonID', 1, 1), (103, 'PromotionID', 1, 1),
    (103, 'ProductDescription', 1, 0), (103, 'UserAccountID', 1, 1);

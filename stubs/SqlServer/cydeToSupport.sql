-- Stands in for the licence server's catalog, in the form the SQL Server stand-in reads. It always
-- refuses: GetCustomerFromKey returns no customer, for any key. (Its columns are the customer
-- row's: the third holds the encrypted connection string, the eighth the failed attempts.)
CREATE PROCEDURE GetCustomerFromKey @Key nvarchar(50), @ComputerName nvarchar(100),
    @DiskSerialNumber nvarchar(100), @ComputerIP nvarchar(50)
AS
SELECT NULL AS CustomerID, NULL AS CustomerName, NULL AS ConnectionString, NULL AS ProductKey,
    NULL AS ComputerName, NULL AS DiskSerialNumber, NULL AS ComputerIP, NULL AS FailedAttempts
WHERE 0 = 1;
GO

-- Northwind: the Customers table of DataAccessClass, RowContainer and the web service.
CREATE TABLE Customers (
    CustomerID NCHAR(5) COLLATE NOCASE PRIMARY KEY,
    CompanyName NVARCHAR(40) COLLATE NOCASE NOT NULL,
    ContactName NVARCHAR(30) COLLATE NOCASE,
    ContactTitle NVARCHAR(30) COLLATE NOCASE,
    Address NVARCHAR(60) COLLATE NOCASE,
    City NVARCHAR(15) COLLATE NOCASE,
    Region NVARCHAR(15) COLLATE NOCASE,
    PostalCode NVARCHAR(10) COLLATE NOCASE,
    Country NVARCHAR(15) COLLATE NOCASE,
    Phone NVARCHAR(24) COLLATE NOCASE,
    Fax NVARCHAR(24) COLLATE NOCASE
);
INSERT INTO Customers VALUES ('ABBEY', 'Abbey Books', 'Al Abbey', 'Owner', '0 Low St', 'Hull', NULL, 'HU1 0AA', 'UK', '01482 000000', NULL);
INSERT INTO Customers VALUES ('ALPHA', 'Alpha Traders', 'Ann Archer', 'Owner', '1 High St', 'Leeds', NULL, 'LS1 1AA', 'UK', '0113 000001', NULL);
INSERT INTO Customers VALUES ('BRAVO', 'Bravo Foods', 'Ben Brown', 'Buyer', '2 Mill Rd', 'York', NULL, 'YO1 2BB', 'UK', '01904 000002', NULL);
INSERT INTO Customers VALUES ('DELTA', 'Delta Goods', 'Dora Dean', 'Manager', '4 Quay', 'Hull', NULL, 'HU1 4DD', 'UK', '01482 000004', NULL);
INSERT INTO Customers VALUES ('ECHOS', 'Echo Supplies', 'Eve Ellis', 'Owner', '5 Park Ln', 'Bath', NULL, 'BA1 5EE', 'UK', '01225 000005', NULL);
INSERT INTO Customers VALUES ('FOXTR', 'Foxtrot Market', 'Finn Ford', 'Clerk', '6 Green', 'Derby', NULL, 'DE1 6FF', 'UK', '01332 000006', '01332 000007');

-- Example database for the SQL Server stand-in: three tables, one with an identity primary key,
-- one with a two-column primary key and one with a UNIQUE constraint named IX_...
CREATE DATABASE Shop
GO
USE Shop
GO
CREATE TABLE tblCustomer (
    CustomerID int IDENTITY(1,1) NOT NULL CONSTRAINT PK_tblCustomer PRIMARY KEY,
    Name nvarchar(50) NOT NULL,
    Email varchar(100) NULL,
    Balance decimal(10,2) NULL DEFAULT (0),
    Active bit NOT NULL DEFAULT (1)
)
GO
CREATE TABLE tblOrderLine (
    OrderID int NOT NULL,
    LineNumber int NOT NULL,
    Product nvarchar(40) NOT NULL,
    Quantity smallint NOT NULL,
    Price money NULL,
    CONSTRAINT PK_tblOrderLine PRIMARY KEY (OrderID, LineNumber)
)
GO
CREATE TABLE tblProduct (
    Code char(8) NOT NULL CONSTRAINT IX_tblProduct_Code UNIQUE,
    Title nvarchar(100) NOT NULL,
    Weight float NULL
)
GO
INSERT INTO tblCustomer (Name, Email, Balance, Active) VALUES (N'Ann Lee', 'ann@example.org', 10.50, 1)
INSERT INTO tblCustomer (Name, Email, Balance, Active) VALUES (N'Bob Stone', NULL, 0, 0)
INSERT INTO tblOrderLine VALUES (1, 1, N'Tea', 2, 3.20)
INSERT INTO tblProduct VALUES ('TEA-0001', N'Green tea', 0.25)
GO

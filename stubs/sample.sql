-- Sample for the SQL Server stand-in: two databases that are alike but differ where WinDbComp
-- looks, and a few jobs and DTS packages in msdb. Batches are separated by GO lines.
CREATE DATABASE Sales1
GO
CREATE DATABASE Sales2
GO
USE Sales1
GO
CREATE TABLE Customers (id int, name nvarchar(50), city nvarchar(50), CONSTRAINT PK_Customers PRIMARY KEY (id))
GO
INSERT INTO Customers VALUES (1, 'Alice', 'Berlin'); INSERT INTO Customers VALUES (2, 'Bob', 'Paris'); INSERT INTO Customers VALUES (3, 'Carol', NULL)
GO
CREATE TABLE Orders (id int, customer_id int, amount money, placed datetime, CONSTRAINT PK_Orders PRIMARY KEY (id), CONSTRAINT FK_Orders_Customers FOREIGN KEY (customer_id) REFERENCES Customers (id), CONSTRAINT CK_Orders_Amount CHECK (amount >= 0))
GO
INSERT INTO Orders VALUES (10, 1, 25.5, '2024-03-01 10:00:00'); INSERT INTO Orders VALUES (11, 2, 99.0, '2024-03-02 11:30:00')
GO
CREATE TABLE Products (id int, name nvarchar(50), price float, photo varbinary(64), CONSTRAINT UQ_Products_Name UNIQUE (name))
GO
INSERT INTO Products VALUES (1, 'Pen', 1.5, X'0102'); INSERT INTO Products VALUES (2, 'Ink', 3.25, X'0304')
GO
CREATE TABLE Archive (id int, note nvarchar(100))
GO
INSERT INTO Archive VALUES (1, 'kept only on the first side')
GO
CREATE VIEW vCustomers AS SELECT id, name FROM Customers
GO
CREATE VIEW vOrders AS SELECT id, amount FROM Orders
GO
CREATE PROCEDURE GetCustomers AS SELECT * FROM Customers
GO
CREATE PROCEDURE GetOrders @id int AS SELECT amount FROM Orders WHERE customer_id = @id
GO
CREATE TRIGGER trOrdersInsert ON Orders FOR INSERT AS PRINT 'order added'
GO
CREATE TRIGGER trCustomersUpdate ON Customers FOR UPDATE AS PRINT 'customer changed'
GO
CREATE FUNCTION OrderTotal (@id int) RETURNS money AS BEGIN RETURN (SELECT SUM(amount) FROM Orders WHERE customer_id = @id) END
GO
USE Sales2
GO
CREATE TABLE Customers (id int, name nvarchar(50), city nvarchar(50), CONSTRAINT PK_Customers PRIMARY KEY (id))
GO
INSERT INTO Customers VALUES (1, 'Alice', 'Berlin'); INSERT INTO Customers VALUES (2, 'Bob', 'Lyon'); INSERT INTO Customers VALUES (3, 'Carol', NULL)
GO
CREATE TABLE Orders (id int, customer_id int, amount money, placed datetime, CONSTRAINT PK_Orders PRIMARY KEY (id), CONSTRAINT FK_Orders_Customers FOREIGN KEY (customer_id) REFERENCES Customers (id), CONSTRAINT CK_Orders_Amount CHECK (amount >= 0))
GO
INSERT INTO Orders VALUES (10, 1, 25.5, '2024-03-01 10:00:00'); INSERT INTO Orders VALUES (11, 2, 99.0, '2024-03-02 11:30:00')
GO
CREATE TABLE Products (id int, name nvarchar(50), price int, photo varbinary(64), CONSTRAINT UQ_Products_Name UNIQUE (name))
GO
INSERT INTO Products VALUES (1, 'Pen', 2, X'0102'); INSERT INTO Products VALUES (2, 'Ink', 3, X'0305')
GO
CREATE VIEW vCustomers AS SELECT id, name FROM Customers
GO
CREATE VIEW vOrders AS SELECT id, amount, placed FROM Orders
GO
CREATE PROCEDURE GetCustomers AS SELECT * FROM Customers
GO
CREATE PROCEDURE GetOrders @id int AS SELECT amount, placed FROM Orders WHERE customer_id = @id
GO
CREATE TRIGGER trOrdersInsert ON Orders FOR INSERT AS PRINT 'order added'
GO
CREATE TRIGGER trCustomersUpdate ON Customers FOR UPDATE AS PRINT 'customer updated'
GO
CREATE FUNCTION OrderTotal (@id int) RETURNS money AS BEGIN RETURN (SELECT SUM(amount) FROM Orders WHERE customer_id = @id) END
GO
USE msdb
GO
INSERT INTO sysjobs (name, enabled, description) VALUES ('Nightly backup', 1, 'Backs up Sales1 and Sales2'); INSERT INTO sysjobs (name, enabled, description) VALUES ('Rebuild indexes', 0, 'Weekly index rebuild')
GO
INSERT INTO sysdtspackages (name, description, createdate) VALUES ('Import customers', 'Loads customers from CSV', '2024-01-15 08:00:00'); INSERT INTO sysdtspackages (name, description, createdate) VALUES ('Export orders', 'Writes orders to CSV', '2024-01-16 08:00:00')
GO

-- A small sample database: products, stores and a year of sales rows.
CREATE TABLE Products(ProductID int PRIMARY KEY, ProductName varchar(50), Category varchar(50), UnitPrice money);
INSERT INTO Products VALUES (1, 'Road Bike', 'Bikes', 1200), (2, 'Mountain Bike', 'Bikes', 950), (3, 'Helmet', 'Accessories', 45),
  (4, 'Bottle', 'Accessories', 8), (5, 'Jersey', 'Clothing', 60), (6, 'Gloves', 'Clothing', 25);
CREATE TABLE Stores(StoreID int PRIMARY KEY, StoreName varchar(50), City varchar(50), Region varchar(50));
INSERT INTO Stores VALUES (1, 'Central', 'Leeds', 'North'), (2, 'Harbour', 'Bristol', 'South'), (3, 'Market', 'York', 'North');
CREATE TABLE Sales(SaleID int PRIMARY KEY, SaleDate datetime, ProductID int REFERENCES Products, StoreID int REFERENCES Stores,
  Quantity int, Amount money);
INSERT INTO Sales VALUES
  (1, '2024-01-15', 1, 1, 2, 2400), (2, '2024-01-20', 3, 2, 10, 450), (3, '2024-02-03', 2, 3, 1, 950),
  (4, '2024-02-18', 4, 1, 40, 320), (5, '2024-03-07', 5, 2, 6, 360), (6, '2024-03-22', 6, 3, 12, 300),
  (7, '2024-04-09', 1, 2, 1, 1200), (8, '2024-04-28', 3, 1, 8, 360), (9, '2024-05-14', 2, 1, 3, 2850),
  (10, '2024-05-30', 4, 3, 25, 200), (11, '2024-06-11', 5, 1, 4, 240), (12, '2024-06-25', 6, 2, 9, 225),
  (13, '2024-07-08', 1, 3, 2, 2400), (14, '2024-08-19', 3, 3, 5, 225), (15, '2024-09-02', 2, 2, 2, 1900),
  (16, '2024-10-16', 4, 2, 30, 240), (17, '2024-11-04', 5, 3, 7, 420), (18, '2024-12-12', 6, 1, 15, 375);
CREATE VIEW SalesByCategory AS
  SELECT p.Category, SUM(s.Quantity) AS Quantity, SUM(s.Amount) AS Amount FROM Sales s JOIN Products p ON p.ProductID = s.ProductID
  GROUP BY p.Category;

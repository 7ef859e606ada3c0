-- PritaDex schema: the six entity tables, columns named as the properties, and the procedures.
CREATE TABLE IF NOT EXISTS Categories (
    CategoryID INT AUTO_INCREMENT PRIMARY KEY,
    CategoryName VARCHAR(50),
    ImageFileName VARCHAR(100)
);
CREATE TABLE IF NOT EXISTS Cars (
    CarID INT AUTO_INCREMENT PRIMARY KEY,
    TagNumber VARCHAR(20),
    Make VARCHAR(50),
    Model VARCHAR(50),
    CategoryID INT NOT NULL REFERENCES Categories (CategoryID)
);
CREATE TABLE IF NOT EXISTS RentalRates (
    RentalRateID INT AUTO_INCREMENT PRIMARY KEY,
    CategoryID INT NOT NULL REFERENCES Categories (CategoryID),
    Rate DECIMAL(10, 2)
);
CREATE TABLE IF NOT EXISTS Customers (
    CustomerID INT AUTO_INCREMENT PRIMARY KEY,
    DrvLicNumber VARCHAR(50),
    FullName VARCHAR(100),
    Address VARCHAR(100),
    Country VARCHAR(50),
    City VARCHAR(50),
    State VARCHAR(50),
    ZIPCode VARCHAR(20)
);
CREATE TABLE IF NOT EXISTS Employees (
    EmployeeID INT AUTO_INCREMENT PRIMARY KEY,
    EmployeeNumber VARCHAR(20),
    FirstName VARCHAR(50),
    LastName VARCHAR(50),
    FullName VARCHAR(100),
    Title VARCHAR(50),
    HourlySalary DECIMAL(10, 2)
);
CREATE TABLE IF NOT EXISTS RentalOrders (
    RentalOrderID INT AUTO_INCREMENT PRIMARY KEY,
    DateProcessed DATETIME,
    EmployeeID INT NOT NULL REFERENCES Employees (EmployeeID),
    CustomerID INT NOT NULL REFERENCES Customers (CustomerID),
    CarID INT NOT NULL REFERENCES Cars (CarID),
    TankLevel VARCHAR(20),
    MileageStart INT,
    MileageEnd INT,
    RentStartDate DATETIME,
    RentEndDate DATETIME,
    Days INT,
    RateApplied DECIMAL(10, 2),
    OrderTotal DECIMAL(10, 2),
    OrderStatus VARCHAR(20)
);

CREATE OR REPLACE PROCEDURE usp_Cars_sel()
    SELECT c.CarID, c.TagNumber, c.Make, c.Model, c.CategoryID FROM Cars c ORDER BY c.CarID;

CREATE OR REPLACE PROCEDURE usp_Car_sel(IN CarID INT)
    SELECT c.CarID, c.TagNumber, c.Make, c.Model, c.CategoryID FROM Cars c WHERE c.CarID = CarID;

-- Each car of one category (all with NULL), its category's name and the customer of its latest
-- rental order (NULL when never rented).
CREATE OR REPLACE PROCEDURE usp_Cars_with_LastUsed_sel(IN CategoryID INT)
    SELECT c.CarID, c.TagNumber, c.Make, c.Model, g.CategoryName,
        (SELECT u.FullName FROM RentalOrders o JOIN Customers u ON u.CustomerID = o.CustomerID
         WHERE o.CarID = c.CarID ORDER BY o.RentalOrderID DESC LIMIT 1) AS LastCustomerFullName
    FROM Cars c JOIN Categories g ON g.CategoryID = c.CategoryID
    WHERE CategoryID IS NULL OR c.CategoryID = CategoryID
    ORDER BY c.CarID;

-- A few rows for the example to show; kept where they stand when the script runs again.
INSERT IGNORE INTO Categories (CategoryID, CategoryName, ImageFileName) VALUES
    (1, 'Economy', 'economy.png'), (2, 'Minivan', 'minivan.png');
INSERT IGNORE INTO Cars (CarID, TagNumber, Make, Model, CategoryID) VALUES
    (1, '2AM9952', 'Ford', 'Fiesta', 1), (2, '4AF9284', 'Kia', 'Rio', 1), (3, '8AG3584', 'Dodge', 'Caravan', 2);
INSERT IGNORE INTO RentalRates (RentalRateID, CategoryID, Rate) VALUES (1, 1, 34.95), (2, 2, 52.75);
INSERT IGNORE INTO Customers (CustomerID, DrvLicNumber, FullName, City, State) VALUES
    (1, 'M-505-864-575', 'Marcel Buhler', 'Silver Spring', 'MD'), (2, '2360-58-4273', 'Joan Altman', 'Rockville', 'MD');
INSERT IGNORE INTO Employees (EmployeeID, EmployeeNumber, FirstName, LastName, FullName, Title, HourlySalary) VALUES
    (1, '62-845', 'Patricia', 'Katts', 'Patricia Katts', 'Clerk', 16.50);
INSERT IGNORE INTO RentalOrders (RentalOrderID, DateProcessed, EmployeeID, CustomerID, CarID, Days, RateApplied, OrderTotal, OrderStatus) VALUES
    (1, '2026-11-02', 1, 1, 2, 3, 34.95, 104.85, 'Closed'), (2, '2026-11-20', 1, 2, 2, 2, 34.95, 69.90, 'Open');

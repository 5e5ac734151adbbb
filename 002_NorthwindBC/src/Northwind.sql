-- Northwind's Categories and Products tables for PostgreSQL, with a few of their rows.
-- Loading this file again drops both tables and leaves the same state.
DROP TABLE IF EXISTS Products, Categories;

CREATE TABLE Categories (
    CategoryID serial PRIMARY KEY,
    CategoryName varchar(15) NOT NULL,
    Description text,
    Picture bytea
);

CREATE TABLE Products (
    ProductID serial PRIMARY KEY,
    ProductName varchar(40) NOT NULL,
    SupplierID integer,
    CategoryID integer REFERENCES Categories,
    QuantityPerUnit varchar(20),
    UnitPrice numeric(19, 4) DEFAULT 0,
    UnitsInStock smallint DEFAULT 0,
    UnitsOnOrder smallint DEFAULT 0,
    ReorderLevel smallint DEFAULT 0,
    Discontinued boolean NOT NULL DEFAULT false
);

INSERT INTO Categories (CategoryName, Description, Picture) VALUES
    ('Beverages', 'Soft drinks, coffees, teas, beers, and ales', '\x0101'),
    ('Condiments', 'Sweet and savory sauces, relishes, spreads, and seasonings', '\x0202'),
    ('Confections', 'Desserts, candies, and sweet breads', '\x0303');

INSERT INTO Products (ProductName, SupplierID, CategoryID, QuantityPerUnit, UnitPrice, UnitsInStock, UnitsOnOrder, ReorderLevel, Discontinued) VALUES
    ('Chai', 1, 1, '10 boxes x 20 bags', 18, 39, 0, 10, false),
    ('Chang', 1, 1, '24 - 12 oz bottles', 19, 17, 40, 25, false),
    ('Aniseed Syrup', 1, 2, '12 - 550 ml bottles', 10, 13, 70, 25, false),
    ('Chef Anton''s Cajun Seasoning', 2, 2, '48 - 6 oz jars', 22, 53, 0, 0, false),
    ('Chef Anton''s Gumbo Mix', 2, 2, '36 boxes', 21.35, 0, 0, 0, true);

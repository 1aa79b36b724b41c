CREATE TABLE IF NOT EXISTS Products (
	ProductID serial PRIMARY KEY,
	ProductName varchar(40) NOT NULL,
	SupplierID int,
	CategoryID int,
	QuantityPerUnit varchar(20),
	UnitPrice numeric(19,4),
	UnitsInStock smallint DEFAULT 0,
	UnitsOnOrder smallint DEFAULT 0,
	ReorderLevel smallint DEFAULT 0,
	Discontinued boolean NOT NULL DEFAULT false
);

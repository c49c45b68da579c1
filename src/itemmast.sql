CREATE TABLE itemmast (
    itemid int NOT NULL PRIMARY KEY,
    ItemName nvarchar(100),
    PrintName nvarchar(100),
    Selrate float,
    MRP float
);

INSERT INTO itemmast (itemid, ItemName, PrintName, Selrate, MRP) VALUES
    (1, 'Rice 1kg', 'Rice 1kg', 52.5, 55),
    (2, 'Sugar 1kg', 'rHf;fiu', 44, 46),
    (3, 'Toor Dal 500g', '', 78, 82),
    (4, 'Coconut Oil 1L', 'Coconut Oil 1L', 190, 210),
    (5, 'Tea 250g', NULL, 120, 130);

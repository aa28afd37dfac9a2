-- The tables of the family tree: a row per person, and the chart of the tree as saved on close.
CREATE TABLE IF NOT EXISTS Person (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Name TEXT,
    BirthDate DATETIME,
    Photo BLOB,
    Parent1 INTEGER,
    Parent2 INTEGER,
    Male BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE IF NOT EXISTS FlowChart (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    FlowChart TEXT
);

-- SampleData: the Contacts table that the App's form edits and its search dialogs search.
CREATE TABLE Contacts (
    ContactID NVARCHAR(10) COLLATE NOCASE PRIMARY KEY,
    LastName NVARCHAR(40) COLLATE NOCASE NOT NULL,
    FirstName NVARCHAR(40) COLLATE NOCASE,
    City NVARCHAR(40) COLLATE NOCASE
);
INSERT INTO Contacts VALUES ('C01', 'Abbott', 'Mary', 'Leeds');
INSERT INTO Contacts VALUES ('C02', 'Abel', 'John', 'York');
INSERT INTO Contacts VALUES ('C03', 'Baker', 'Anne', 'London');
INSERT INTO Contacts VALUES ('C04', 'Cabot', 'Peter', 'Bath');
INSERT INTO Contacts VALUES ('C05', 'Dunn', 'Lucy', 'Leeds');
INSERT INTO Contacts VALUES ('C06', 'Evans', 'Tom', 'Hull');

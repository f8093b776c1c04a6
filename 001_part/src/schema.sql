CREATE TABLE Parameters ([Name] TEXT, [Value] TEXT);
CREATE TABLE UserTable (UserID INTEGER PRIMARY KEY, Email TEXT, FirstName TEXT, LastName TEXT);

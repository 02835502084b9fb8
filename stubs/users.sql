-- Stand-in for the SQL Server database, in SQLite: one user, admin / secret.
CREATE TABLE UserAccounts (UserID TEXT, Password BLOB);
INSERT INTO UserAccounts VALUES ('admin', X'bbc426d0d6e67b35f0c5e02b0732726e053c8756da70d89f692ad7c2d74631fa73a9c2d479b67afae321db45654c37fdc9098cc25866b0aae79c73ab896b5e13');

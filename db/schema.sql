-- The site's database, its user and its tables; each is created only if missing.
CREATE DATABASE IF NOT EXISTS travel;
CREATE USER IF NOT EXISTS 'travel'@'localhost' IDENTIFIED BY 'travel';
GRANT ALL ON travel.* TO 'travel'@'localhost';
USE travel;

CREATE TABLE IF NOT EXISTS ClientCompany (
    ClientID INT NOT NULL,
    CompanyID INT NOT NULL,
    Date_Add DATETIME,
    PRIMARY KEY (ClientID, CompanyID)
);

CREATE TABLE IF NOT EXISTS CompanyFAQDictionary (
    CompanyFAQID INT NOT NULL,
    LanguageID INT NOT NULL,
    Question TEXT,
    Answer TEXT,
    PRIMARY KEY (CompanyFAQID, LanguageID)
);

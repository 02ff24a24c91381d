-- Database, user and tables of the site; safe to load again.
CREATE DATABASE IF NOT EXISTS travel;
CREATE USER IF NOT EXISTS 'travel'@'127.0.0.1' IDENTIFIED BY 'travel';
GRANT SELECT ON travel.* TO 'travel'@'127.0.0.1';
USE travel;

CREATE TABLE IF NOT EXISTS Currency (
  Name_Unused VARCHAR(50),
  ISO_Name VARCHAR(3) NOT NULL PRIMARY KEY,
  Symbol VARCHAR(10),
  `Show` TINYINT(4) NOT NULL DEFAULT 0,
  UserID_Add INT,
  Date_Add DATETIME,
  UserID_Edit INT,
  Date_Edit DATETIME
);

-- rights: the sum of 1 (add), 2 (edit) and 4 (delete); user_name '' is the anonymous user.
CREATE TABLE IF NOT EXISTS permissions (
  user_name VARCHAR(50) NOT NULL,
  table_name VARCHAR(50) NOT NULL,
  rights INT NOT NULL,
  PRIMARY KEY (user_name, table_name)
);

CREATE TABLE IF NOT EXISTS ClientCompany (
  ClientID INT NOT NULL,
  CompanyID INT NOT NULL,
  Date_Add DATETIME,
  PRIMARY KEY (ClientID, CompanyID)
);

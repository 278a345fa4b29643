-- The MariaDB schema of DatabaseEntities (utf8mb4), with the subscription types LIGHT, PRO_TRIAL and
-- PRO, and the account whose encrypted name and password Constants holds.
CREATE DATABASE IF NOT EXISTS dalmevex CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci;
USE dalmevex;

CREATE TABLE IF NOT EXISTS Subscriptions (
  Id INT NOT NULL,
  PRIMARY KEY (Id)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS Users (
  Id INT NOT NULL AUTO_INCREMENT,
  FirstName VARCHAR(255),
  LastName VARCHAR(255),
  Email VARCHAR(255),
  Password VARCHAR(255),
  MobilePhone VARCHAR(255),
  Country VARCHAR(255),
  Company VARCHAR(255),
  Titles VARCHAR(255),
  Industry VARCHAR(255),
  CreationDate DATETIME NOT NULL,
  SubscriptionId INT NOT NULL,
  SubscriptionExpirationDate DATETIME,
  ActivationCount INT NOT NULL,
  PowerQuerySize INT NOT NULL,
  PRIMARY KEY (Id),
  FOREIGN KEY (SubscriptionId) REFERENCES Subscriptions (Id)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS UserMachines (
  UserId INT NOT NULL,
  MachineId VARCHAR(255) NOT NULL,
  PRIMARY KEY (UserId, MachineId),
  FOREIGN KEY (UserId) REFERENCES Users (Id) ON DELETE CASCADE
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS UserStatistics (
  Id INT NOT NULL AUTO_INCREMENT,
  UserId INT NOT NULL,
  Functionality VARCHAR(255),
  Date DATETIME NOT NULL,
  PRIMARY KEY (Id),
  FOREIGN KEY (UserId) REFERENCES Users (Id) ON DELETE CASCADE
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS Configurations (
  Name VARCHAR(255) NOT NULL,
  Value VARCHAR(255),
  PRIMARY KEY (Name)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS PowerQueries (
  Id INT NOT NULL AUTO_INCREMENT,
  Name VARCHAR(255),
  Company VARCHAR(255),
  Data LONGTEXT,
  PRIMARY KEY (Id)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS Versions (
  Id INT NOT NULL AUTO_INCREMENT,
  VersionNumber VARCHAR(255),
  Date DATETIME NOT NULL,
  Url VARCHAR(255),
  PRIMARY KEY (Id)
) DEFAULT CHARSET=utf8mb4;

INSERT IGNORE INTO Subscriptions (Id) VALUES (1), (2), (3);
INSERT IGNORE INTO Configurations (Name, Value) VALUES ('LightFeatureAccessIntervalHours', '12');

CREATE USER IF NOT EXISTS 'dalmevex'@'%' IDENTIFIED BY 'dalmevex-local';
GRANT SELECT, INSERT, UPDATE, DELETE ON dalmevex.* TO 'dalmevex'@'%';

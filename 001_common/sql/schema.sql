-- Tables and columns that RecalcStats2Module reads and writes (Microsoft SQL Server).
CREATE TABLE DornezoUsers (ID INT NOT NULL PRIMARY KEY);
CREATE TABLE AccountSettings (DornezoUsersID INT NOT NULL, Groups VARCHAR(8000));
CREATE TABLE Licensing (ID INT NOT NULL PRIMARY KEY, DornezoUsersID INT NOT NULL, NumLicenses INT, Blocked INT, ExpireDate DATETIME);
CREATE TABLE Users (ID INT NOT NULL PRIMARY KEY, DornezoUsersID INT NOT NULL, GMTOffset INT, Removed INT);
CREATE TABLE Stats2 (DornezoUsersID INT, UserID INT, Date1 DATE, DayStart DATETIME, DayEnd DATETIME, NumKeys INT, NumEmails INT,
    NumPrints INT, NumRisks INT, NumAlerts INT, ProductiveTime INT, NeutralTime INT, UnproductiveTime INT, ActiveTime INT,
    InactiveTime INT, GroupID VARCHAR(100), IsWebsite INT);
CREATE TABLE Keystrokes (ID INT NOT NULL PRIMARY KEY, UserID INT, DateTime DATETIME, TextValue VARCHAR(8000));
CREATE TABLE Chats (ID INT NOT NULL PRIMARY KEY, UserID INT, DateTime DATETIME, ChatType2 INT);
CREATE TABLE Prints (ID INT NOT NULL PRIMARY KEY, UserID INT, DateTime DATETIME);
CREATE TABLE Files (ID INT NOT NULL PRIMARY KEY, UserID INT, DateTime DATETIME);
CREATE TABLE Risks (ID INT NOT NULL PRIMARY KEY, UserID INT, DateTime DATETIME);
CREATE TABLE Alerts (ID INT NOT NULL PRIMARY KEY, UserID INT, DateTime DATETIME);
CREATE TABLE Activity (ID INT NOT NULL PRIMARY KEY, UserID INT, DateTime DATETIME, ActiveTime INT, InactiveTime INT, GroupID VARCHAR(100));

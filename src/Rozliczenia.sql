-- Rozliczenia: the program's own settlement database (SQL Server, T-SQL).

-- Fuel issue cards ("karta wydania"): meters and totals of one driver's day.
CREATE TABLE Karta (
    id INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    karta NVARCHAR(50) NULL,
    dataKarta DATETIME NULL,
    dataOptima DATE NULL,
    kierowca NVARCHAR(100) NULL,
    auto1 NVARCHAR(50) NULL,
    auto2 NVARCHAR(50) NULL,
    licznik1 DECIMAL(18, 2) NULL,
    licznik2 DECIMAL(18, 2) NULL,
    licznik3 DECIMAL(18, 2) NULL,
    suma DECIMAL(18, 2) NULL,
    roznica DECIMAL(18, 2) NULL
);

-- Optima orders settled on a card (value2 = the order's full number).
CREATE TABLE KartaZamowienie (
    id INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    idKarta INT NOT NULL,
    idOptimaZamowienie INT NOT NULL,
    value2 NVARCHAR(50) NULL
);

-- Items of a card: quantity of a product and the kind of issue (Wydanie).
CREATE TABLE KartaPozycje (
    id INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    kartaId INT NOT NULL,
    odbiorcaId INT NULL,
    ilosc DECIMAL(18, 3) NULL,
    towarId INT NULL,
    towarIdT INT NULL,
    uwagi NVARCHAR(255) NULL,
    operacjaId INT NULL
);

-- Kinds of issue offered in the item grid.
CREATE TABLE Wydanie (
    id INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    nazwa NVARCHAR(50) NOT NULL
);

-- Local products offered in the item grid.
CREATE TABLE Towar (
    id INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    nazwa NVARCHAR(100) NOT NULL
);

-- Receipt cards ("karta przyjęcia").
CREATE TABLE Przyjecie (
    id INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    karta NVARCHAR(50) NULL,
    dataKarta DATETIME NULL,
    kierowca NVARCHAR(100) NULL,
    auto1 NVARCHAR(50) NULL,
    auto2 NVARCHAR(50) NULL,
    uwagi NVARCHAR(255) NULL
);

-- Users of the Telegram bot for the drivers.
CREATE TABLE TelegramUsers (
    uid INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    name NVARCHAR(100) NULL,
    telegramChatId NVARCHAR(50) NULL
);

-- Items loaded from Optima orders start as "Faktura".
INSERT INTO Wydanie (nazwa) VALUES ('Faktura');

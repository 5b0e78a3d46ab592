-- Small made-up food-composition database for trying the program and for the tests.
-- Build the file the program opens with: sqlite3 nevo_sample.db < nevo_sample.sql
-- NutrientGehaltes: one row per product; its amounts are per hoeveelheid meeteenheid, and it has
-- one column per nutrient, named as Nutrienten.Veldnaam (NULL = not measured).
-- Nutrienten is read by column position: code, Dutch name, unit, English name, Veldnaam, Tonen
-- (-1 = shown), sort order, sort group.
-- Amounts are DOUBLE, not REAL: Mono.Data.Sqlite reads a column declared REAL as Single.

BEGIN TRANSACTION;

CREATE TABLE Nutrienten (
    Code INTEGER,
    Nederlandse_Nutrientnaam TEXT,
    Meeteenheid_Nutrient TEXT,
    Engelse_Nutrientnaam TEXT,
    Veldnaam TEXT UNIQUE,
    Tonen INTEGER,
    Sorteerorder INTEGER,
    Sorteergroep TEXT
);

INSERT INTO Nutrienten VALUES (1, 'Eiwit', 'g', 'Protein', 'PROT', -1, 10, 'Macronutriënten');
INSERT INTO Nutrienten VALUES (2, 'Vet', 'g', 'Fat', 'FAT', -1, 20, 'Macronutriënten');
INSERT INTO Nutrienten VALUES (3, 'Koolhydraten', 'g', 'Carbohydrate', 'CHO', -1, 30, 'Macronutriënten');
INSERT INTO Nutrienten VALUES (4, 'Voedingsvezel', 'g', 'Dietary fibre', 'FIBT', -1, 40, 'Macronutriënten');
INSERT INTO Nutrienten VALUES (5, 'Natrium', 'mg', 'Sodium', 'NA', -1, 50, 'Mineralen');
INSERT INTO Nutrienten VALUES (6, 'Calcium', 'mg', 'Calcium', 'CA', -1, 60, 'Mineralen');
INSERT INTO Nutrienten VALUES (7, 'Foliumzuur', 'µg', 'Folate', 'FOL', -1, 70, 'Vitaminen');
INSERT INTO Nutrienten VALUES (8, 'Alcohol', 'g', 'Alcohol', 'ALC', 0, 80, 'Overig');

CREATE TABLE NutrientGehaltes (
    productcode INTEGER PRIMARY KEY,
    Product_omschrijving TEXT,
    hoeveelheid DOUBLE,
    meeteenheid TEXT,
    PROT DOUBLE,
    FAT DOUBLE,
    CHO DOUBLE,
    FIBT DOUBLE,
    NA DOUBLE,
    CA DOUBLE,
    FOL DOUBLE,
    ALC DOUBLE
);

INSERT INTO NutrientGehaltes VALUES (101, 'Volkorenbrood', 100, 'g', 10, 2, 40, 7, 400, 20, 40, 0);
INSERT INTO NutrientGehaltes VALUES (102, 'Melk halfvol', 100, 'g', 4, 2, 5, 0, 40, 120, 5, 0);
INSERT INTO NutrientGehaltes VALUES (103, 'Kaas 48+', 100, 'g', 25, 30, 0, 0, 800, 800, 20, 0);
INSERT INTO NutrientGehaltes VALUES (104, 'Appel', 100, 'g', 0.5, 0, 12, 2, 0, 4, NULL, 0);
INSERT INTO NutrientGehaltes VALUES (105, 'Pindakaas', 100, 'g', 25, 50, 15, 8, 400, 40, 80, 0);
INSERT INTO NutrientGehaltes VALUES (106, 'Bier pils', 100, 'g', 0, 0, 3, 0, 4, 4, 6, 4);
INSERT INTO NutrientGehaltes VALUES (107, 'Ei gekookt', 50, 'g', 6, 5, 0, 0, 70, 25, 25, 0);

COMMIT;

-- The register's database (MariaDB): tables, dictionaries and sample company structure.
SET NAMES utf8mb4;

CREATE TABLE slow_typ (
  typ CHAR(1) PRIMARY KEY,
  nazwa VARCHAR(50) NOT NULL
);

-- o_char / o_dec: whether an operation of this type keeps text or amount values.
CREATE TABLE slow_oper (
  oper VARCHAR(20) PRIMARY KEY,
  nazwa VARCHAR(100) NOT NULL,
  o_char TINYINT(1) NOT NULL DEFAULT 0,
  o_dec TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE slow_kateg (
  ID_kateg INT AUTO_INCREMENT PRIMARY KEY,
  nazwa VARCHAR(50) NOT NULL UNIQUE
);

-- Departments and locations are trees: drzewko is the path of ids ("/1/4/"), so that a path
-- followed by % matches the unit and every unit below it; poziom is the depth from 0.
CREATE TABLE firma_dzial (
  ID_dzialu INT PRIMARY KEY,
  nazwa VARCHAR(100) NOT NULL,
  poziom INT NOT NULL,
  drzewko VARCHAR(250) NOT NULL
);

CREATE TABLE firma_lokal (
  ID_lokalu INT PRIMARY KEY,
  nazwa VARCHAR(100) NOT NULL,
  poziom INT NOT NULL,
  drzewko VARCHAR(250) NOT NULL
);

CREATE TABLE srtrw (
  ID_sr INT AUTO_INCREMENT PRIMARY KEY,
  typ CHAR(1) NOT NULL REFERENCES slow_typ (typ),
  nazwa VARCHAR(300) NOT NULL,
  ID_kateg INT NOT NULL REFERENCES slow_kateg (ID_kateg),
  ID_dzialu INT NOT NULL REFERENCES firma_dzial (ID_dzialu),
  ID_lokalu INT NOT NULL REFERENCES firma_lokal (ID_lokalu),
  numer INT NULL UNIQUE,
  data_pocz DATE,
  wart_pocz DECIMAL(14,2),
  wart_akt DECIMAL(14,2),
  opis VARCHAR(2000),
  uzyt VARCHAR(100),
  rok_prod INT,
  fakt_nr VARCHAR(50),
  fakt_dt DATE,
  serial_no VARCHAR(100),
  producent VARCHAR(100),
  opened TINYINT(1) NOT NULL DEFAULT 1
);

-- The history of each asset's operations.
CREATE TABLE srtrw_oper (
  ID_oper INT AUTO_INCREMENT PRIMARY KEY,
  ID_sr INT NOT NULL REFERENCES srtrw (ID_sr),
  typ_oper VARCHAR(20) NOT NULL REFERENCES slow_oper (oper),
  data DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  char_przed VARCHAR(2000),
  char_po VARCHAR(2000),
  dec_przed DECIMAL(14,2),
  dec_po DECIMAL(14,2),
  info VARCHAR(3000),
  user_id INT,
  user_log VARCHAR(50)
);

INSERT INTO slow_typ VALUES ('s', 'Środek trwały'), ('p', 'Przedmiot niskocenny');

INSERT INTO slow_oper VALUES
  ('przyjecie', 'Przyjęcie', 0, 0),
  ('mnt_zmdan', 'Zmiana danych', 1, 0),
  ('mnt_fin_akt', 'Zmiana wartości aktualnej', 0, 1),
  ('mnt_zmdzial', 'Przeniesienie do działu', 1, 0),
  ('mnt_zmlok', 'Przeniesienie do lokalu', 1, 0),
  ('mnt_zmnum', 'Zmiana numeru inwentaryzacyjnego', 1, 0),
  ('likwidacja', 'Likwidacja', 0, 0);

INSERT INTO slow_kateg (nazwa) VALUES ('Komputery'), ('Meble'), ('Pojazdy');

INSERT INTO firma_dzial VALUES
  (1, 'Zarząd', 0, '/1/'),
  (2, 'Księgowość', 1, '/1/2/'),
  (3, 'Kadry', 1, '/1/3/'),
  (4, 'Produkcja', 0, '/4/'),
  (5, 'Utrzymanie ruchu', 1, '/4/5/');

INSERT INTO firma_lokal VALUES
  (1, 'Siedziba', 0, '/1/'),
  (2, 'Pokój 101', 1, '/1/2/'),
  (3, 'Pokój 102', 1, '/1/3/'),
  (4, 'Hala', 0, '/4/'),
  (5, 'Magazyn', 1, '/4/5/');

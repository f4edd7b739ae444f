-- The stored procedures that the program calls. Parameters carry the names that the callers
-- give; columns are always qualified, since an unqualified name is the parameter.
-- A value the SQL Server original returned is the OUT parameter RETURN_VALUE.
SET NAMES utf8mb4;
DELIMITER $$

-- Dictionaries and company structure

CREATE OR REPLACE PROCEDURE ws_srtrw_slow_typ_list()
BEGIN
  SELECT t.typ, t.nazwa FROM slow_typ t ORDER BY t.nazwa;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_slow_oper_list()
BEGIN
  SELECT o.oper, o.nazwa FROM slow_oper o ORDER BY o.nazwa;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_slow_kateg_list()
BEGIN
  SELECT k.ID_kateg, k.nazwa FROM slow_kateg k ORDER BY k.nazwa;
END$$

CREATE OR REPLACE PROCEDURE ws_firma_struct_dzial_listuj()
BEGIN
  SELECT d.ID_dzialu, d.nazwa, d.poziom, d.drzewko, CONCAT(REPEAT('--', d.poziom), d.nazwa) AS poz_nazwa
  FROM firma_dzial d ORDER BY d.drzewko;
END$$

CREATE OR REPLACE PROCEDURE ws_firma_struct_lokal_listuj()
BEGIN
  SELECT l.ID_lokalu, l.nazwa, l.poziom, l.drzewko, CONCAT(REPEAT('--', l.poziom), l.nazwa) AS poz_nazwa
  FROM firma_lokal l ORDER BY l.drzewko;
END$$

-- Each location with the count of open assets in it.
CREATE OR REPLACE PROCEDURE ws_firma_struct_lokal_listuj_countinw()
BEGIN
  SELECT l.ID_lokalu, l.nazwa, l.poziom, l.drzewko, CONCAT(REPEAT('--', l.poziom), l.nazwa) AS poz_nazwa,
         (SELECT COUNT(*) FROM srtrw s WHERE s.ID_lokalu = l.ID_lokalu AND s.opened = 1) AS ile
  FROM firma_lokal l ORDER BY l.drzewko;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_producenci()
BEGIN
  SELECT DISTINCT s.producent FROM srtrw s WHERE IFNULL(s.producent, '') <> '' ORDER BY s.producent;
END$$

-- Assets with the names of their type, category, department and location.
CREATE OR REPLACE VIEW v_srtrw AS
  SELECT s.*, t.nazwa AS rodzaj_nazwa, k.nazwa AS kateg_nazwa,
         d.nazwa AS dzial_nazwa, d.drzewko AS drz_dzialu, l.nazwa AS lokal_nazwa, l.drzewko AS drz_lokalu,
         IF(s.opened = 1, 'otwarty', 'zamknięty') AS stan
  FROM srtrw s
  JOIN slow_typ t ON t.typ = s.typ
  JOIN slow_kateg k ON k.ID_kateg = s.ID_kateg
  JOIN firma_dzial d ON d.ID_dzialu = s.ID_dzialu
  JOIN firma_lokal l ON l.ID_lokalu = s.ID_lokalu$$

-- Search: each NULL is no filter; nazwa and the tree paths compare with LIKE; typ_oper and the
-- dates select assets with such an operation in their history within the dates.
CREATE OR REPLACE PROCEDURE ws_srtrw_search(typ CHAR(1), ID_kateg INT, numer INT, nazwa VARCHAR(300),
  drz_dzialu VARCHAR(250), drz_lokalu VARCHAR(250), typ_oper VARCHAR(20),
  data_oper_min DATETIME, data_oper_max DATETIME, opened TINYINT)
BEGIN
  SELECT v.ID_sr, v.numer, v.nazwa, v.rodzaj_nazwa, v.kateg_nazwa, v.dzial_nazwa, v.lokal_nazwa, v.wart_akt, v.stan
  FROM v_srtrw v
  WHERE (typ IS NULL OR v.typ = typ)
    AND (ID_kateg IS NULL OR v.ID_kateg = ID_kateg)
    AND (numer IS NULL OR v.numer = numer)
    AND (nazwa IS NULL OR v.nazwa LIKE nazwa)
    AND (drz_dzialu IS NULL OR v.drz_dzialu LIKE drz_dzialu)
    AND (drz_lokalu IS NULL OR v.drz_lokalu LIKE drz_lokalu)
    AND (opened IS NULL OR v.opened = opened)
    AND (typ_oper IS NULL AND data_oper_min IS NULL AND data_oper_max IS NULL
         OR EXISTS (SELECT 1 FROM srtrw_oper o WHERE o.ID_sr = v.ID_sr
                    AND (typ_oper IS NULL OR o.typ_oper = typ_oper)
                    AND (data_oper_min IS NULL OR o.data >= data_oper_min)
                    AND (data_oper_max IS NULL OR o.data < data_oper_max + INTERVAL 1 DAY)))
  ORDER BY v.nazwa, v.ID_sr;
END$$

-- Creates an open asset with no number and the history row of its receipt. Refused (ID_sr 0,
-- errcode and errmsg set) for an empty name or an unknown type, category, department or location.
CREATE OR REPLACE PROCEDURE ws_srtrw_create(typ CHAR(1), nazwa VARCHAR(300), ID_kateg INT, ID_dzialu INT,
  ID_lokalu INT, wart_pocz DECIMAL(14,2), data_pocz DATETIME, wart_akt DECIMAL(14,2), opis VARCHAR(2000),
  uzyt VARCHAR(100), rok_prod INT, fakt_nr VARCHAR(50), fakt_dt DATETIME, serial_no VARCHAR(100),
  producent VARCHAR(100), user_id INT, user_id_log VARCHAR(50),
  INOUT ID_sr INT, INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  SET ID_sr = 0, errcode = 0, errmsg = '';
  IF IFNULL(TRIM(nazwa), '') = '' THEN
    SET errcode = 1, errmsg = 'Brak nazwy!';
  ELSEIF NOT EXISTS (SELECT 1 FROM slow_typ t WHERE t.typ = typ) THEN
    SET errcode = 2, errmsg = 'Nieznany rodzaj!';
  ELSEIF NOT EXISTS (SELECT 1 FROM slow_kateg k WHERE k.ID_kateg = ID_kateg) THEN
    SET errcode = 3, errmsg = 'Nieznana kategoria!';
  ELSEIF NOT EXISTS (SELECT 1 FROM firma_dzial d WHERE d.ID_dzialu = ID_dzialu) THEN
    SET errcode = 4, errmsg = 'Nieznany dział!';
  ELSEIF NOT EXISTS (SELECT 1 FROM firma_lokal l WHERE l.ID_lokalu = ID_lokalu) THEN
    SET errcode = 5, errmsg = 'Nieznany lokal!';
  ELSE
    INSERT INTO srtrw (typ, nazwa, ID_kateg, ID_dzialu, ID_lokalu, data_pocz, wart_pocz, wart_akt, opis,
                       uzyt, rok_prod, fakt_nr, fakt_dt, serial_no, producent)
    VALUES (typ, nazwa, ID_kateg, ID_dzialu, ID_lokalu, data_pocz, wart_pocz, wart_akt, NULLIF(opis, ''),
            uzyt, rok_prod, NULLIF(fakt_nr, ''), NULLIF(fakt_dt, '1900-01-01'), NULLIF(serial_no, ''), NULLIF(producent, ''));
    SET ID_sr = LAST_INSERT_ID();
    INSERT INTO srtrw_oper (ID_sr, typ_oper, info, user_id, user_log)
    VALUES (ID_sr, 'przyjecie', 'Przyjęcie środka', user_id, user_id_log);
  END IF;
END$$

-- Asset details

CREATE OR REPLACE PROCEDURE ws_srtrw_info_quick(ID_sr INT)
BEGIN
  SELECT s.nazwa, s.opened, s.numer IS NOT NULL AS hasnum FROM srtrw s WHERE s.ID_sr = ID_sr;
END$$

-- First result the asset's header, second its history, newest first (only the operation
-- ID_oper when one is given).
CREATE OR REPLACE PROCEDURE ws_srtrw_info_details(ID_sr INT, ID_oper INT)
BEGIN
  SELECT v.ID_sr, v.typ, v.rodzaj_nazwa, v.kateg_nazwa, v.lokal_nazwa, v.dzial_nazwa, v.nazwa, v.numer,
         v.data_pocz, v.wart_pocz, v.wart_akt, v.opis, v.uzyt, v.fakt_nr, v.fakt_dt, v.producent, v.serial_no,
         v.stan
  FROM v_srtrw v WHERE v.ID_sr = ID_sr;
  SELECT o.ID_oper, o.typ_oper, so.nazwa AS oper_nazwa, so.o_char, so.o_dec, o.char_przed, o.char_po,
         o.dec_przed, o.dec_po, DATE_FORMAT(o.data, '%Y-%m-%d %H:%i') AS data, o.info,
         IFNULL(o.user_log, o.user_id) AS uzytkownik
  FROM srtrw_oper o JOIN slow_oper so ON so.oper = o.typ_oper
  WHERE o.ID_sr = ID_sr AND (IFNULL(ID_oper, 0) = 0 OR o.ID_oper = ID_oper)
  ORDER BY o.data DESC, o.ID_oper DESC;
END$$

-- Writes a history row by the current user; RETURN_VALUE is its id.
CREATE OR REPLACE PROCEDURE ws_srtrw_info_add(ID_sr INT, typ_oper VARCHAR(20), char_przed VARCHAR(2000),
  char_po VARCHAR(2000), dec_przed DECIMAL(14,2), dec_po DECIMAL(14,2), info VARCHAR(3000), user_id INT,
  OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO srtrw_oper (ID_sr, typ_oper, char_przed, char_po, dec_przed, dec_po, info, user_id)
  VALUES (ID_sr, typ_oper, char_przed, char_po, dec_przed, dec_po, info, user_id);
  SET RETURN_VALUE = LAST_INSERT_ID();
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_info_wartakt(ID_sr INT)
BEGIN
  SELECT s.wart_akt FROM srtrw s WHERE s.ID_sr = ID_sr;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_info_dzial(ID_sr INT)
BEGIN
  SELECT d.ID_dzialu, d.nazwa FROM srtrw s JOIN firma_dzial d ON d.ID_dzialu = s.ID_dzialu WHERE s.ID_sr = ID_sr;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_info_lokal(ID_sr INT)
BEGIN
  SELECT l.ID_lokalu, l.nazwa FROM srtrw s JOIN firma_lokal l ON l.ID_lokalu = s.ID_lokalu WHERE s.ID_sr = ID_sr;
END$$

-- The next free inventory number.
CREATE OR REPLACE PROCEDURE ws_srtrw_info_propnumer(ID_sr INT)
BEGIN
  SELECT IFNULL(MAX(s.numer), 0) + 1 AS nid FROM srtrw s;
END$$

-- Modifications. A procedure that takes the current value (_cur) changes nothing when the
-- stored value differs from it (or the asset is unknown), and sets errcode and errmsg.

-- zgodne: NULL for an unknown asset, 0 when the stored value differs from the current one.
CREATE OR REPLACE PROCEDURE srtrw_zgodne(zgodne TINYINT, OUT errcode INT, OUT errmsg VARCHAR(255))
BEGIN
  SET errcode = 0, errmsg = '';
  IF zgodne IS NULL THEN
    SET errcode = 1, errmsg = 'Nie ma takiego środka!';
  ELSEIF zgodne = 0 THEN
    SET errcode = 2, errmsg = 'Dane zostały w międzyczasie zmienione!';
  END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_opis(ID_sr INT, opis_new VARCHAR(2000), INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT 1 FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.opis = NULLIF(opis_new, '') WHERE s.ID_sr = ID_sr; END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_uzyt(ID_sr INT, uzyt_new VARCHAR(100), INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT 1 FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.uzyt = NULLIF(uzyt_new, '') WHERE s.ID_sr = ID_sr; END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_fakt_nr(ID_sr INT, fakt_nr_cur VARCHAR(50), fakt_nr_new VARCHAR(50), INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT IFNULL(s.fakt_nr, '') = IFNULL(fakt_nr_cur, '') FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.fakt_nr = NULLIF(fakt_nr_new, '') WHERE s.ID_sr = ID_sr; END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_fakt_dt(ID_sr INT, fakt_dt_cur DATETIME, fakt_dt_new DATETIME, INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT s.fakt_dt <=> DATE(fakt_dt_cur) FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.fakt_dt = NULLIF(fakt_dt_new, '1900-01-01') WHERE s.ID_sr = ID_sr; END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_producent(ID_sr INT, producent_cur VARCHAR(100), producent_new VARCHAR(100), INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT IFNULL(s.producent, '') = IFNULL(producent_cur, '') FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.producent = NULLIF(producent_new, '') WHERE s.ID_sr = ID_sr; END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_serial(ID_sr INT, serial_no_cur VARCHAR(100), serial_no_new VARCHAR(100), INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT IFNULL(s.serial_no, '') = IFNULL(serial_no_cur, '') FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.serial_no = NULLIF(serial_no_new, '') WHERE s.ID_sr = ID_sr; END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_wart_akt(ID_sr INT, wart_akt_cur DECIMAL(14,2), wart_akt_new DECIMAL(14,2), INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT IFNULL(s.wart_akt, 0) = IFNULL(wart_akt_cur, 0) FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.wart_akt = wart_akt_new WHERE s.ID_sr = ID_sr; END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_dzial(ID_sr INT, ID_dzialu_cur INT, ID_dzialu_new INT, INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT s.ID_dzialu = ID_dzialu_cur AND EXISTS (SELECT 1 FROM firma_dzial d WHERE d.ID_dzialu = ID_dzialu_new)
                     FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.ID_dzialu = ID_dzialu_new WHERE s.ID_sr = ID_sr; END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_mod_lokal(ID_sr INT, ID_lokalu_cur INT, ID_lokalu_new INT, INOUT errcode INT, INOUT errmsg VARCHAR(255))
BEGIN
  CALL srtrw_zgodne((SELECT s.ID_lokalu = ID_lokalu_cur AND EXISTS (SELECT 1 FROM firma_lokal l WHERE l.ID_lokalu = ID_lokalu_new)
                     FROM srtrw s WHERE s.ID_sr = ID_sr), errcode, errmsg);
  IF errcode = 0 THEN UPDATE srtrw s SET s.ID_lokalu = ID_lokalu_new WHERE s.ID_sr = ID_sr; END IF;
END$$

-- Sets the inventory number (NULL clears it): RETURN_VALUE 1 when set, -1 when another asset
-- has that number, 0 for an unknown asset.
CREATE OR REPLACE PROCEDURE ws_srtrw_mod_numer(ID_sr INT, numer INT, OUT RETURN_VALUE INT)
BEGIN
  IF EXISTS (SELECT 1 FROM srtrw s WHERE s.numer = numer AND s.ID_sr <> ID_sr) THEN
    SET RETURN_VALUE = -1;
  ELSE
    UPDATE srtrw s SET s.numer = numer WHERE s.ID_sr = ID_sr;
    SET RETURN_VALUE = (SELECT COUNT(*) FROM srtrw s WHERE s.ID_sr = ID_sr);
  END IF;
END$$

-- Categories: RETURN_VALUE above 0 when done, 0 or less when refused.

CREATE OR REPLACE PROCEDURE ws_srtrw_slow_kateg_add(nazwa VARCHAR(50), OUT RETURN_VALUE INT)
BEGIN
  IF IFNULL(TRIM(nazwa), '') = '' THEN
    SET RETURN_VALUE = 0;
  ELSEIF EXISTS (SELECT 1 FROM slow_kateg k WHERE k.nazwa = nazwa) THEN
    SET RETURN_VALUE = -1;
  ELSE
    INSERT INTO slow_kateg (nazwa) VALUES (nazwa);
    SET RETURN_VALUE = LAST_INSERT_ID();
  END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_slow_kateg_details(ID_kateg INT)
BEGIN
  SELECT k.ID_kateg, k.nazwa FROM slow_kateg k WHERE k.ID_kateg = ID_kateg;
  SELECT s.ID_sr, s.numer, s.nazwa FROM srtrw s WHERE s.ID_kateg = ID_kateg ORDER BY s.nazwa;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_slow_kateg_mod(ID_kateg INT, nazwa VARCHAR(50), OUT RETURN_VALUE INT)
BEGIN
  IF IFNULL(TRIM(nazwa), '') = '' OR EXISTS (SELECT 1 FROM slow_kateg k WHERE k.nazwa = nazwa AND k.ID_kateg <> ID_kateg) THEN
    SET RETURN_VALUE = -1;
  ELSE
    UPDATE slow_kateg k SET k.nazwa = nazwa WHERE k.ID_kateg = ID_kateg;
    SET RETURN_VALUE = IF(EXISTS (SELECT 1 FROM slow_kateg k WHERE k.ID_kateg = ID_kateg), ID_kateg, 0);
  END IF;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_slow_kateg_del(ID_kateg INT, OUT RETURN_VALUE INT)
BEGIN
  IF EXISTS (SELECT 1 FROM srtrw s WHERE s.ID_kateg = ID_kateg) THEN
    SET RETURN_VALUE = -1;
  ELSE
    DELETE k FROM slow_kateg k WHERE k.ID_kateg = ID_kateg;
    SET RETURN_VALUE = ROW_COUNT();
  END IF;
END$$

-- Inventory report: open assets of a type, by location and department.

CREATE OR REPLACE PROCEDURE ws_srtrw_reports_lista_lokale(typ CHAR(1))
BEGIN
  SELECT v.ID_lokalu, l.poziom, v.lokal_nazwa AS nazwa, COUNT(*) AS ile
  FROM v_srtrw v JOIN firma_lokal l ON l.ID_lokalu = v.ID_lokalu
  WHERE v.opened = 1 AND v.typ = typ
  GROUP BY v.ID_lokalu, l.poziom, v.lokal_nazwa, l.drzewko ORDER BY l.drzewko;
END$$

CREATE OR REPLACE PROCEDURE ws_srtrw_reports_lista_dzialy(typ CHAR(1), ID_lokalu INT)
BEGIN
  SELECT v.ID_dzialu, d.poziom, v.dzial_nazwa AS nazwa, COUNT(*) AS ile
  FROM v_srtrw v JOIN firma_dzial d ON d.ID_dzialu = v.ID_dzialu
  WHERE v.opened = 1 AND v.typ = typ AND v.ID_lokalu = ID_lokalu
  GROUP BY v.ID_dzialu, d.poziom, v.dzial_nazwa, d.drzewko ORDER BY d.drzewko;
END$$

-- The open assets to count; an empty type and an id of 0 or NULL are no filter; drz_lokalu is a
-- location path matched with LIKE.
CREATE OR REPLACE PROCEDURE ws_srtrw_search_inwent(typ CHAR(1), ID_lokalu INT, ID_dzialu INT, drz_lokalu VARCHAR(250))
BEGIN
  SELECT v.ID_sr, v.typ, v.rodzaj_nazwa, v.numer, v.nazwa, v.kateg_nazwa, v.lokal_nazwa, v.dzial_nazwa
  FROM v_srtrw v
  WHERE v.opened = 1
    AND (IFNULL(typ, '') = '' OR v.typ = typ)
    AND (IFNULL(ID_lokalu, 0) = 0 OR v.ID_lokalu = ID_lokalu)
    AND (IFNULL(ID_dzialu, 0) = 0 OR v.ID_dzialu = ID_dzialu)
    AND (drz_lokalu IS NULL OR v.drz_lokalu LIKE drz_lokalu)
  ORDER BY v.lokal_nazwa, v.dzial_nazwa, v.numer, v.nazwa;
END$$

DELIMITER ;

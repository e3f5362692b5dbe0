-- Catalog "P" (AppVars._gsBaza): the company's business data. Parts of it are in CYNOTIA.<part>.sql.
-- Global settings (AppVars._VARGLOB).
CREATE TABLE globnast (
    SPREMENLJIVKA VARCHAR(50) NOT NULL,
    TIP VARCHAR(1),
    VREDNOST VARCHAR(254),
    OPIS VARCHAR(254),
    LABELA VARCHAR(1),
    VRSTA VARCHAR(50),
    COLOR VARCHAR(20),
    ZAPOREDJE INT
)
GO
INSERT INTO globnast (SPREMENLJIVKA, TIP, VREDNOST, OPIS, LABELA, VRSTA, COLOR, ZAPOREDJE) VALUES ('STKOPI', 'N', '2', 'STEVILO KOPIJ', 'H', NULL, '', 1)
GO
INSERT INTO globnast (SPREMENLJIVKA, TIP, VREDNOST, OPIS, LABELA, VRSTA, COLOR, ZAPOREDJE) VALUES ('KRAJ_SEDEZA', 'S', 'Ljubljana', 'KRAJ SEDEZA', 'H', NULL, '', 1)
GO
INSERT INTO globnast (SPREMENLJIVKA, TIP, VREDNOST, OPIS, LABELA, VRSTA, COLOR, ZAPOREDJE) VALUES ('ZAKLJUCEKPOSLOVNEGADNE', 'N', '0', 'URA ZAKLJUCKA POSLOVNEGA DNE', 'H', NULL, '', 1)
GO
-- Translations of the user interface (Prevodi._Prevedi): TIP is the language, the user setting _gsTipPrevoda; a text
-- without a row gets one with an empty translation the first time it is shown.
CREATE TABLE slovar (
    SLOBESEDA VARCHAR(254) NOT NULL,
    TIP VARCHAR(10) NOT NULL,
    PREBESEDA VARCHAR(254)
)
GO
INSERT INTO slovar (SLOBESEDA, TIP, PREBESEDA) VALUES ('Opozorilo', 'EN', 'Warning')
GO
INSERT INTO slovar (SLOBESEDA, TIP, PREBESEDA) VALUES ('Glava dokumenta', 'EN', 'Document header'), (N'ŠIFRA: ', 'EN', 'CODE: '),
(' NE OBSTAJA!', 'EN', ' DOES NOT EXIST!'), ('Polje ', 'EN', 'Field '), (' mora imeti vrednost!', 'EN', ' must have a value!')
GO

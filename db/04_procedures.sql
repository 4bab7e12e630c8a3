-- Stored procedures (added with the tasks of the jobs that call them).

-- Connection layer: version of each poste, read and set through cProcExec (011/cUpdateMgr on a
-- connection of its own, 001/frmVersion). opt = 1 would ask for the update whatever the versions; nothing sets it, so
-- cUpdateMgr compares reqVersion with the running program's version (version may be an older program's).
CREATE PROCEDURE SetPosteVersion @idPoste int, @version nvarchar(10)
AS
UPDATE Poste SET version = @version WHERE id = @idPoste
GO
CREATE PROCEDURE GetPosteVersionInfo @idPoste int, @currentVersion nvarchar(10) OUTPUT, @reqVersion nvarchar(10) OUTPUT, @opt int OUTPUT
AS
SELECT @currentVersion = version, @reqVersion = reqVersion,
       @opt = 0
FROM Poste WHERE id = @idPoste
GO

-- slCommun (011/ucDateRange.Store, InitStore): period of the user, read by the period views (toD = last day + 1).
CREATE PROCEDURE SetDateFilter @uid int, @fromD datetime, @toD datetime
AS
DELETE FROM DateFilter WHERE uid = @uid
INSERT INTO DateFilter (uid, fromD, toD) VALUES (@uid, @fromD, @toD)
GO

-- Backup server (006/cBackup, run on the application database): full and log backups of @DBName
-- into @BackupDir (ending with a separator) as <DBName>_<n>.bak / <DBName>_log_<n>.trn, n going
-- round 1..@Retention from the msdb history, so at most @Retention files are kept per database.
CREATE PROCEDURE SyvozaBackupFull @DBName nvarchar(128), @BackupDir nvarchar(260), @Retention int
AS
DECLARE @n int, @file nvarchar(400)
IF @Retention IS NULL OR @Retention < 1 SET @Retention = 1
SELECT @n = COUNT(*) FROM msdb.dbo.backupset WHERE database_name = @DBName AND type = 'D'
SET @file = @BackupDir + @DBName + '_' + CAST(@n % @Retention + 1 AS nvarchar(10)) + '.bak'
BACKUP DATABASE @DBName TO DISK = @file WITH INIT
GO
CREATE PROCEDURE SyvozaBackupLog @DBName nvarchar(128), @BackupDir nvarchar(260), @Retention int
AS
DECLARE @n int, @file nvarchar(400)
IF @Retention IS NULL OR @Retention < 1 SET @Retention = 1
SELECT @n = COUNT(*) FROM msdb.dbo.backupset WHERE database_name = @DBName AND type = 'L'
SET @file = @BackupDir + @DBName + '_log_' + CAST(@n % @Retention + 1 AS nvarchar(10)) + '.trn'
BACKUP LOG @DBName TO DISK = @file WITH INIT
GO
-- Before each backup (006) and after imports: refreshes the statistics of the database.
CREATE PROCEDURE OptimizeDatabase
AS
EXEC sp_updatestats
GO

-- Administration (001/frmAdmin): number of articles of model @idMod (0 = DIVERS). The Options menu
-- opens once the DIVERS article exists (created with the tables, again by Import_InsertArticleDivers).
CREATE PROCEDURE CountArtMod @idMod int, @cntArt int OUTPUT
AS
SELECT @cntArt = COUNT(*) FROM Article WHERE idMod = @idMod
GO
-- Administration "Initialiser la base" (001) and import (010): put back the reserved DIVERS rows (id 0).
CREATE PROCEDURE Import_InitializeMiscTables
AS
IF NOT EXISTS (SELECT 1 FROM TypeRemise WHERE id = 0)
    INSERT INTO TypeRemise (id, nom, visible) VALUES (0, 'DIVERS', 0)
IF NOT EXISTS (SELECT 1 FROM Vendeur WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT Vendeur ON
    INSERT INTO Vendeur (id, nom, prenom, initiale, idMag, actif) VALUES (0, 'DIVERS', '', '', 0, 1)
    SET IDENTITY_INSERT Vendeur OFF
END
GO
CREATE PROCEDURE Import_InitCategTables
AS
IF NOT EXISTS (SELECT 1 FROM Categorie WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT Categorie ON
    INSERT INTO Categorie (id, nom, idTVA) VALUES (0, 'DIVERS', 1)
    SET IDENTITY_INSERT Categorie OFF
END
IF NOT EXISTS (SELECT 1 FROM SousCategorie WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT SousCategorie ON
    INSERT INTO SousCategorie (id, nom, idCat) VALUES (0, 'DIVERS', 0)
    SET IDENTITY_INSERT SousCategorie OFF
END
GO
CREATE PROCEDURE Import_InitFournTables
AS
IF NOT EXISTS (SELECT 1 FROM FournMag WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT FournMag ON
    INSERT INTO FournMag (id, type, raison_sociale) VALUES (0, 1, 'DIVERS')
    SET IDENTITY_INSERT FournMag OFF
END
GO
CREATE PROCEDURE Import_InitModelTables
AS
IF NOT EXISTS (SELECT 1 FROM Gamme WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT Gamme ON
    INSERT INTO Gamme (id, nom) VALUES (0, 'DIVERS')
    SET IDENTITY_INSERT Gamme OFF
END
IF NOT EXISTS (SELECT 1 FROM Grille WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT Grille ON
    INSERT INTO Grille (id, nom) VALUES (0, 'DIVERS')
    SET IDENTITY_INSERT Grille OFF
END
IF NOT EXISTS (SELECT 1 FROM Couleur WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT Couleur ON
    INSERT INTO Couleur (id, nom) VALUES (0, 'DIVERS')
    SET IDENTITY_INSERT Couleur OFF
END
IF NOT EXISTS (SELECT 1 FROM Taille WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT Taille ON
    INSERT INTO Taille (id, nom) VALUES (0, 'DIVERS')
    SET IDENTITY_INSERT Taille OFF
END
IF NOT EXISTS (SELECT 1 FROM Gri_Tail WHERE idGri = 0 AND idTail = 0)
    INSERT INTO Gri_Tail (idGri, idTail, rang) VALUES (0, 0, 0)
IF NOT EXISTS (SELECT 1 FROM Critere WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT Critere ON
    INSERT INTO Critere (id, nom) VALUES (0, 'DIVERS')
    SET IDENTITY_INSERT Critere OFF
END
IF NOT EXISTS (SELECT 1 FROM Model WHERE id = 0)
BEGIN
    SET IDENTITY_INSERT Model ON
    INSERT INTO Model (id, nom, idSCat, idFourn, idGri1, visible) VALUES (0, 'DIVERS', 0, 0, 0, 1)
    SET IDENTITY_INSERT Model OFF
END
GO
CREATE PROCEDURE Import_InsertArticleDivers
AS
IF NOT EXISTS (SELECT 1 FROM Article WHERE id = 0)
    INSERT INTO Article (id, idMod, idCoul, idTail, idLong) VALUES (0, 0, 0, 0, 0)
GO
-- Administration (001/frmAccess): password and rights of one access level.
CREATE PROCEDURE StoreAccess @level int, @password nvarchar(8), @rights int
AS
IF EXISTS (SELECT 1 FROM Access WHERE level = @level)
    UPDATE Access SET password = @password, rights = @rights WHERE level = @level
ELSE
    INSERT INTO Access (level, password, rights) VALUES (@level, @password, @rights)
GO

-- slBons (023): numbering, orders, delivery notes, stock moves and the operations log.
CREATE PROCEDURE CalculateNumBon @type int, @idSrc int, @numero int OUTPUT
AS
IF NOT EXISTS (SELECT 1 FROM NumBons WHERE type = @type AND idSrc = @idSrc)
    INSERT INTO NumBons (type, idSrc, numero) VALUES (@type, @idSrc, 0)
UPDATE NumBons SET numero = numero + 1 WHERE type = @type AND idSrc = @idSrc
SELECT @numero = numero FROM NumBons WHERE type = @type AND idSrc = @idSrc
GO
CREATE PROCEDURE AddBC @idFourn int, @idMag int, @numero nvarchar(20), @dateCom datetime, @remise float, @obs nvarchar(300), @id int OUTPUT, @dateLiv datetime = NULL
AS
INSERT INTO Commande (idFourn, idMag, numero, dateCom, dateLiv, remise, obs, etat)
VALUES (@idFourn, @idMag, @numero, @dateCom, @dateLiv, @remise, @obs, 0)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE AddLigneBC @idCom int, @idArt bigint, @quantite int, @prixAchat money, @prixVente money, @prixAchatExpediteur money
AS
INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente, prixAchatExpediteur)
VALUES (@idCom, @idArt, @quantite, @quantite, @prixAchat, @prixVente, @prixAchatExpediteur)
GO
CREATE PROCEDURE AddBL @type int, @idMag int, @idFourn int, @numero nvarchar(10), @dateLivr datetime, @pointe bit, @totAtypique money, @remise float, @comRetro float, @obs nvarchar(300), @id int OUTPUT, @idFact int = NULL
AS
INSERT INTO Livraison (type, idMag, idFourn, numero, dateLivr, pointe, idFact, totAtypique, remise, comRetro, obs)
VALUES (@type, @idMag, @idFourn, @numero, @dateLivr, @pointe, @idFact, @totAtypique, @remise, @comRetro, @obs)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE AddLigneBL @idLivr int, @idArt bigint, @quantite int, @PA money, @PV money, @PAExp money
AS
INSERT INTO LigneLivr (idLivr, idArt, quantite, PA, PV, PAExp) VALUES (@idLivr, @idArt, @quantite, @PA, @PV, @PAExp)
GO
-- Stock of the note's store: + (or - when @sortieStock), and the opposite in the destination store
-- (idFourn) when @applyMagDest; @updatePA: weighted purchase price of the receiving store (the
-- destination of an internal note) and, in the note's store, sale price of the lines.
CREATE PROCEDURE AddStockFromBL @idBL int, @sortieStock bit, @applyMagDest bit, @updatePA bit
AS
DECLARE @idMag int, @idDest int, @sens int, @idPA int
SELECT @idMag = idMag, @idDest = idFourn FROM Livraison WHERE id = @idBL
SET @sens = 1
IF @sortieStock = 1 SET @sens = -1
SET @idPA = @idMag
IF @applyMagDest = 1 AND @idDest <> @idMag SET @idPA = @idDest
INSERT INTO StockMag (idArt, idMag) SELECT DISTINCT ll.idArt, @idPA FROM LigneLivr ll
WHERE ll.idLivr = @idBL AND NOT EXISTS (SELECT 1 FROM StockMag s WHERE s.idArt = ll.idArt AND s.idMag = @idPA)
INSERT INTO StockMag (idArt, idMag) SELECT DISTINCT ll.idArt, @idMag FROM LigneLivr ll
WHERE ll.idLivr = @idBL AND NOT EXISTS (SELECT 1 FROM StockMag s WHERE s.idArt = ll.idArt AND s.idMag = @idMag)
IF @updatePA = 1
    UPDATE StockMag SET prixAchatMoy = CASE WHEN quantite > 0
            THEN (quantite * prixAchatMoy + (SELECT SUM(ll.quantite * ll.PA) FROM LigneLivr ll WHERE ll.idLivr = @idBL AND ll.idArt = StockMag.idArt))
                / (quantite + (SELECT SUM(ll.quantite) FROM LigneLivr ll WHERE ll.idLivr = @idBL AND ll.idArt = StockMag.idArt))
            ELSE (SELECT MAX(ll.PA) FROM LigneLivr ll WHERE ll.idLivr = @idBL AND ll.idArt = StockMag.idArt) END,
        prixVente = CASE WHEN @idPA = @idMag THEN (SELECT MAX(ll.PV) FROM LigneLivr ll WHERE ll.idLivr = @idBL AND ll.idArt = StockMag.idArt) ELSE prixVente END
    WHERE idMag = @idPA AND idArt IN (SELECT idArt FROM LigneLivr WHERE idLivr = @idBL)
UPDATE StockMag SET quantite = quantite + @sens * (SELECT SUM(ll.quantite) FROM LigneLivr ll WHERE ll.idLivr = @idBL AND ll.idArt = StockMag.idArt)
WHERE idMag = @idMag AND idArt IN (SELECT idArt FROM LigneLivr WHERE idLivr = @idBL)
IF @applyMagDest = 1 AND @idDest <> @idMag
BEGIN
    INSERT INTO StockMag (idArt, idMag) SELECT DISTINCT ll.idArt, @idDest FROM LigneLivr ll
    WHERE ll.idLivr = @idBL AND NOT EXISTS (SELECT 1 FROM StockMag s WHERE s.idArt = ll.idArt AND s.idMag = @idDest)
    UPDATE StockMag SET quantite = quantite - @sens * (SELECT SUM(ll.quantite) FROM LigneLivr ll WHERE ll.idLivr = @idBL AND ll.idArt = StockMag.idArt)
    WHERE idMag = @idDest AND idArt IN (SELECT idArt FROM LigneLivr WHERE idLivr = @idBL)
END
GO
-- A delivery note (not yet numbered) with the remaining quantities of an order, which are then
-- delivered. Supplier order: same store and supplier; order to a store: from that store
-- (idMag) to the ordering store (idFourn); customer order: to the customer.
CREATE PROCEDURE CopyBCToBL @idBC int, @CheckStock bit, @idBL int OUTPUT
AS
DECLARE @typeFourn int, @idMag int, @idFourn int, @type int
SELECT @typeFourn = f.type, @idMag = c.idMag, @idFourn = c.idFourn FROM Commande c JOIN FournMag f ON f.id = c.idFourn WHERE c.id = @idBC
SET @type = 1
IF @typeFourn = 2 SET @type = 3
IF @typeFourn = 3 SET @type = 8
IF @typeFourn = 2
    INSERT INTO Livraison (type, idMag, idFourn, dateLivr, remise, obs, idCom) SELECT @type, idFourn, idMag, GETDATE(), remise, obs, id FROM Commande WHERE id = @idBC
ELSE
    INSERT INTO Livraison (type, idMag, idFourn, dateLivr, remise, obs, idCom) SELECT @type, idMag, idFourn, GETDATE(), remise, obs, id FROM Commande WHERE id = @idBC
SET @idBL = SCOPE_IDENTITY()
INSERT INTO LigneLivr (idLivr, idArt, quantite, PA, PV, PAExp)
SELECT @idBL, idArt, quantiteRest, prixAchat, prixVente, prixAchatExpediteur FROM LigneCom WHERE idCom = @idBC AND quantiteRest > 0
UPDATE LigneCom SET quantiteRest = 0 WHERE idCom = @idBC
GO
-- Deletes a note; the order it came from gets back the quantities of the note.
CREATE PROCEDURE DeleteBL @idBon int
AS
UPDATE LigneCom SET quantiteRest = quantiteRest + (SELECT SUM(ll.quantite) FROM LigneLivr ll WHERE ll.idLivr = @idBon AND ll.idArt = LigneCom.idArt)
WHERE idCom = (SELECT idCom FROM Livraison WHERE id = @idBon) AND idArt IN (SELECT idArt FROM LigneLivr WHERE idLivr = @idBon)
DELETE FROM LigneLivr WHERE idLivr = @idBon
DELETE FROM LigneLivrLibre WHERE idLivr = @idBon
DELETE FROM Livraison WHERE id = @idBon
GO
CREATE PROCEDURE DeleteBC @idBon int
AS
DELETE FROM LigneCom WHERE idCom = @idBon
DELETE FROM Commande WHERE id = @idBon
GO
CREATE PROCEDURE AddLog @idMag int, @operation nvarchar(100), @montant money, @quantite int, @typeOp int, @idInterne int
AS
INSERT INTO [Log] (idMag, date, nomLieu, operation, montant, quantite, idInterne, typeOp)
SELECT @idMag, GETDATE(), raison_sociale, @operation, @montant, @quantite, @idInterne, @typeOp FROM FournMag WHERE id = @idMag
GO

-- Import (010): stores and suppliers by legacy position / name (-1 = unknown), store count.
CREATE PROCEDURE Import_GetMagIdFromPos @pos int, @id int OUTPUT
AS
SET @id = -1
SELECT @id = id FROM FournMag WHERE type = 2 AND pos = @pos
GO
CREATE PROCEDURE Import_GetFournMagFromName @name nvarchar(50), @id int OUTPUT, @type int OUTPUT
AS
SET @id = -1
SET @type = -1
SELECT @id = id, @type = type FROM FournMag WHERE raison_sociale = @name
GO
CREATE PROCEDURE countMag @count int OUTPUT
AS
SELECT @count = COUNT(*) FROM FournMag WHERE type = 2
GO
-- Import (010): suppliers and customers left without a name and unused by the catalogue; delete of all contacts.
CREATE PROCEDURE Import_DeleteEmptyFourn
AS
DELETE FROM FournMag WHERE id <> 0 AND type <> 2 AND (LTRIM(raison_sociale) = '' OR raison_sociale = NCHAR(168))
    AND id NOT IN (SELECT idFourn FROM Model)
GO
CREATE PROCEDURE Import_DeleteFournMag
AS
DELETE FROM FournMag WHERE id <> 0
GO
-- Import (010, categ.dat): category of legacy position @pos (@cnt 0 = created, 1 = renamed) with a grid
-- and a range of its name; subcategories, colours and sizes at their letter position (1 = A).
CREATE PROCEDURE Import_AddCategorie @pos int, @nom nvarchar(50), @id int OUTPUT, @cnt int OUTPUT
AS
DECLARE @idGri int, @idGam int
SET @id = NULL
SELECT @id = idCat FROM ImportCat WHERE pos = @pos
IF @id IS NULL
BEGIN
    INSERT INTO Categorie (nom) VALUES (@nom)
    SET @id = SCOPE_IDENTITY()
    INSERT INTO ImportCat (pos, idCat) VALUES (@pos, @id)
    INSERT INTO Grille (nom) VALUES (@nom)
    SET @idGri = SCOPE_IDENTITY()
    INSERT INTO Cat_Gri (idCat, idGri) VALUES (@id, @idGri)
    INSERT INTO Gamme (nom) VALUES (@nom)
    SET @idGam = SCOPE_IDENTITY()
    INSERT INTO Cat_Gam (idCat, idGam) VALUES (@id, @idGam)
    SET @cnt = 0
END
ELSE
BEGIN
    UPDATE Categorie SET nom = @nom WHERE id = @id
    SET @cnt = 1
END
GO
CREATE PROCEDURE Import_AddSousCategorie @pos int, @idCat int, @nom nvarchar(50)
AS
DECLARE @id int
SET @id = NULL
SELECT @id = s.id FROM ImportSCat i JOIN SousCategorie s ON s.id = i.id WHERE i.posSCat = @pos AND s.idCat = @idCat
IF @id IS NULL
BEGIN
    INSERT INTO SousCategorie (nom, idCat) VALUES (@nom, @idCat)
    SET @id = SCOPE_IDENTITY()
    INSERT INTO ImportSCat (id, posSCat, idCat_Imp) SELECT @id, @pos, pos FROM ImportCat WHERE idCat = @idCat
END
ELSE
    UPDATE SousCategorie SET nom = @nom WHERE id = @id
GO
CREATE PROCEDURE Import_AddCouleur @pos int, @idCat int, @nom nvarchar(50)
AS
DECLARE @id int
SET @id = NULL
SELECT @id = id FROM Couleur WHERE nom = @nom
IF @id IS NULL
BEGIN
    INSERT INTO Couleur (nom) VALUES (@nom)
    SET @id = SCOPE_IDENTITY()
END
DELETE FROM ImportCoul WHERE pos = @pos AND idCat = @idCat
INSERT INTO ImportCoul (id, pos, idCat) VALUES (@id, @pos, @idCat)
INSERT INTO gam_coul (idGam, idCoul) SELECT c.idGam, @id FROM Cat_Gam c
WHERE c.idCat = @idCat AND NOT EXISTS (SELECT 1 FROM gam_coul g WHERE g.idGam = c.idGam AND g.idCoul = @id)
GO
CREATE PROCEDURE Import_AddTaille @pos int, @idCat int, @nom nvarchar(50)
AS
DECLARE @id int
SET @id = NULL
SELECT @id = id FROM Taille WHERE nom = @nom
IF @id IS NULL
BEGIN
    INSERT INTO Taille (nom) VALUES (@nom)
    SET @id = SCOPE_IDENTITY()
END
DELETE FROM ImportTail WHERE pos = @pos AND idCat = @idCat
INSERT INTO ImportTail (id, pos, idCat) VALUES (@id, @pos, @idCat)
INSERT INTO Gri_Tail (idGri, idTail, rang) SELECT c.idGri, @id, @pos FROM Cat_Gri c
WHERE c.idCat = @idCat AND NOT EXISTS (SELECT 1 FROM Gri_Tail g WHERE g.idGri = c.idGri AND g.idTail = @id)
GO
CREATE PROCEDURE Import_DeleteCategAndCo
AS
DELETE FROM ImportCoul
DELETE FROM ImportTail
DELETE FROM ImportSCat
DELETE FROM ImportCat
DELETE FROM gam_coul
DELETE FROM Gri_Tail
DELETE FROM Cat_Gri
DELETE FROM Cat_Gam
DELETE FROM SousCategorie WHERE id <> 0
DELETE FROM Categorie WHERE id <> 0
DELETE FROM Couleur WHERE id <> 0
DELETE FROM Taille WHERE id <> 0
DELETE FROM Grille WHERE id <> 0
DELETE FROM Gamme WHERE id <> 0
GO
-- Import (010): models (cModelMgr) and their criteria.
CREATE PROCEDURE Import_AddModel @nom nvarchar(50), @idSCat int, @idFourn int, @idGri1 int, @visible int, @obs nvarchar(300), @id int OUTPUT
AS
INSERT INTO Model (nom, idSCat, idFourn, idGri1, visible, obs) VALUES (@nom, @idSCat, @idFourn, @idGri1, @visible, @obs)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE Import_AddCritere @nom nvarchar(50), @id int OUTPUT
AS
SET @id = NULL
SELECT @id = id FROM Critere WHERE nom = @nom
IF @id IS NULL
BEGIN
    INSERT INTO Critere (nom) VALUES (@nom)
    SET @id = SCOPE_IDENTITY()
END
GO
CREATE PROCEDURE Import_AddModCrit @idMod int, @idCrit int
AS
IF NOT EXISTS (SELECT 1 FROM Mod_Crit WHERE idMod = @idMod AND idCrit = @idCrit)
    INSERT INTO Mod_Crit (idMod, idCrit) VALUES (@idMod, @idCrit)
GO
CREATE PROCEDURE RenameModel @id int, @nouveauNom nvarchar(50)
AS
UPDATE Model SET nom = @nouveauNom WHERE id = @id
GO
CREATE PROCEDURE Import_DeleteModCrit @idMod int
AS
DELETE FROM Mod_Crit WHERE idMod = @idMod
GO
CREATE PROCEDURE Import_DeleteModel
AS
DELETE FROM Mod_Crit
DELETE FROM ImportMod
DELETE FROM Model WHERE id <> 0
DELETE FROM Critere WHERE id <> 0
GO
-- Import (010): articles (@cnt 0 = created, 1 = changed), stocks and alarm thresholds per store.
CREATE PROCEDURE Import_AddArticle @id bigint, @idMod int, @idCoul int, @idTail int, @cnt int OUTPUT
AS
IF EXISTS (SELECT 1 FROM Article WHERE id = @id)
BEGIN
    UPDATE Article SET idMod = @idMod, idCoul = @idCoul, idTail = @idTail WHERE id = @id
    SET @cnt = 1
END
ELSE
BEGIN
    INSERT INTO Article (id, idMod, idCoul, idTail, idLong) VALUES (@id, @idMod, @idCoul, @idTail, 0)
    SET @cnt = 0
END
GO
CREATE PROCEDURE Import_DeleteArticle
AS
DELETE FROM Article WHERE id <> 0 AND id NOT IN (SELECT idArt FROM LigneCom)
GO
CREATE PROCEDURE Import_AddStock @idArt bigint, @idMag int, @qtt int, @pam money, @pv money, @pvs money, @cnt int OUTPUT
AS
IF EXISTS (SELECT 1 FROM StockMag WHERE idArt = @idArt AND idMag = @idMag)
BEGIN
    UPDATE StockMag SET quantite = @qtt, prixAchatMoy = @pam, prixVente = @pv, prixVenteSolde = @pvs WHERE idArt = @idArt AND idMag = @idMag
    SET @cnt = 1
END
ELSE
BEGIN
    INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, prixVenteSolde) VALUES (@idArt, @idMag, @qtt, @pam, @pv, @pvs)
    SET @cnt = 0
END
GO
CREATE PROCEDURE Import_ChangeStock @idArt bigint, @idMag int, @qtt int, @pam money, @pv money, @pvs money, @cnt int OUTPUT
AS
EXEC Import_AddStock @idArt, @idMag, @qtt, @pam, @pv, @pvs, @cnt OUTPUT
GO
CREATE PROCEDURE Import_DeleteStock
AS
DELETE FROM StockMag
GO
CREATE PROCEDURE Import_SetAlarm @idArt bigint, @idMag int, @qte int
AS
IF EXISTS (SELECT 1 FROM StockMag WHERE idArt = @idArt AND idMag = @idMag)
    UPDATE StockMag SET alarm1 = @qte WHERE idArt = @idArt AND idMag = @idMag
ELSE
    INSERT INTO StockMag (idArt, idMag, alarm1) VALUES (@idArt, @idMag, @qte)
GO
-- Import (010): customers' countries and payment modes, wholesale prices.
CREATE PROCEDURE Import_AddPays @nom nvarchar(50), @libelle nvarchar(max), @id int OUTPUT
AS
INSERT INTO Pays (nom, libelle) VALUES (@nom, LEFT(@libelle, 50))
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE Import_AddRegl @nom nvarchar(50), @id int OUTPUT
AS
SET @id = NULL
SELECT @id = id FROM ModeReglClient WHERE nom = @nom
IF @id IS NULL
BEGIN
    INSERT INTO ModeReglClient (nom) VALUES (@nom)
    SET @id = SCOPE_IDENTITY()
END
GO
CREATE PROCEDURE Import_AddPrixRevente @idArt bigint, @pr1 money, @pr2 money, @pr3 money, @pr4 money, @pr5 money
AS
DELETE FROM PrixRevente WHERE idArt = @idArt
INSERT INTO PrixRevente (idArt, pr1, pr2, pr3, pr4, pr5) VALUES (@idArt, @pr1, @pr2, @pr3, @pr4, @pr5)
GO

-- Catalogue (007): categories, size grids and colour ranges.
CREATE PROCEDURE CountGamGri @count int OUTPUT
AS
DECLARE @nbGri int
SELECT @nbGri = COUNT(*) FROM Grille WHERE id <> 0
SELECT @count = COUNT(*) FROM Gamme WHERE id <> 0
IF @nbGri = 0 SET @count = 0
GO
CREATE PROCEDURE AddCateg @nom nvarchar(50), @idTVA int, @id int OUTPUT
AS
INSERT INTO Categorie (nom, idTVA) VALUES (@nom, @idTVA)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE RenameCateg @id int, @nom nvarchar(50)
AS
UPDATE Categorie SET nom = @nom WHERE id = @id
GO
CREATE PROCEDURE AddGri @nom nvarchar(50), @id int OUTPUT
AS
INSERT INTO Grille (nom) VALUES (@nom)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE RenameGrille @id int, @nom nvarchar(50)
AS
UPDATE Grille SET nom = @nom WHERE id = @id
GO
CREATE PROCEDURE AddGam @nom nvarchar(50), @id int OUTPUT
AS
INSERT INTO Gamme (nom) VALUES (@nom)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE RenameGamme @id int, @nom nvarchar(50)
AS
UPDATE Gamme SET nom = @nom WHERE id = @id
GO
-- Articles of size @idTail in the models whose grid is @idGri.
CREATE PROCEDURE CountArtTailGri @idTail int, @idGri int, @cnt int OUTPUT
AS
SELECT @cnt = COUNT(*) FROM Article a JOIN Model m ON m.id = a.idMod WHERE a.idTail = @idTail AND m.idGri1 = @idGri
GO
-- slCaisse (024): payment line correction, special articles, merging two salespersons.
CREATE PROCEDURE ChangeTicketReglement @id int, @idTypeRegl int, @montant money
AS
UPDATE TicketReglement SET idTypeRegl = @idTypeRegl, montant = @montant WHERE id = @id
GO
CREATE PROCEDURE AddArticleSpecial @nom nvarchar(50), @prix money, @id int OUTPUT
AS
INSERT INTO ArticleSpecial (nom, prix) VALUES (@nom, @prix)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE ChangeArticleSpecial @id int, @nom nvarchar(50), @prix money, @actif bit
AS
UPDATE ArticleSpecial SET nom = @nom, prix = @prix, actif = @actif WHERE id = @id
GO
CREATE PROCEDURE MergeVendeurs @idSrc int, @idDest int
AS
UPDATE StatVendeur SET idVendeur = @idDest WHERE idVendeur = @idSrc
UPDATE StatVente SET idVend = @idDest WHERE idVend = @idSrc
UPDATE TicketLigne SET idVendeur = @idDest WHERE idVendeur = @idSrc
UPDATE Pointage SET idVendeur = @idDest WHERE idVendeur = @idSrc
UPDATE Vendeur SET actif = 0 WHERE id = @idSrc
GO

-- Import (010): targets, expenses, traces, discount messages, credit notes and deposits, label queue,
-- salesperson and store statistics; the *Month deletes clear one store's rows from @dateDebut to @dateFin.
CREATE PROCEDURE Import_AddObjectif @idMag int, @date datetime, @montant money
AS
INSERT INTO Objectif (idMag, date, montant) VALUES (@idMag, @date, @montant)
GO
CREATE PROCEDURE Import_DeleteObjectifMonth @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM Objectif WHERE idMag = @idMag AND date >= @dateDebut AND date < DATEADD(day, 1, @dateFin)
GO
CREATE PROCEDURE Import_DeleteObjectif
AS
DELETE FROM Objectif
GO
-- Detail (002) RAZ des objectifs: one store's targets from the day of @dateDebut to the day of @dateFin included.
CREATE PROCEDURE DeleteObjectif @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM Objectif WHERE idMag = @idMag AND CAST(date AS date) BETWEEN CAST(@dateDebut AS date) AND CAST(@dateFin AS date)
GO
CREATE PROCEDURE AddDepense @idMag int, @date datetime, @motif nvarchar(20), @montant money
AS
INSERT INTO Depense (idMag, date, motif, montant) VALUES (@idMag, @date, @motif, @montant)
GO
CREATE PROCEDURE Import_DeleteDepenseMonth @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM Depense WHERE idMag = @idMag AND date >= @dateDebut AND date < DATEADD(day, 1, @dateFin)
GO
CREATE PROCEDURE Import_DeleteDepense
AS
DELETE FROM Depense
GO
CREATE PROCEDURE Import_AddLog @idMag int, @lieu nvarchar(50), @date datetime, @operation nvarchar(100), @montant money, @quantite int, @idInterne int
AS
INSERT INTO [Log] (idMag, date, nomLieu, operation, montant, quantite, idInterne, typeOp)
VALUES (@idMag, @date, @lieu, @operation, @montant, @quantite, @idInterne, 0)
GO
CREATE PROCEDURE Import_DeleteLogMonth @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM [Log] WHERE idMag = @idMag AND date >= @dateDebut AND date < DATEADD(day, 1, @dateFin)
GO
CREATE PROCEDURE Import_DeleteLog
AS
DELETE FROM [Log]
GO
CREATE PROCEDURE Import_DeleteTypeRemise
AS
DELETE FROM TypeRemise WHERE id <> 0
GO
CREATE PROCEDURE Import_AddAvAc @idMag int, @montant money, @client nvarchar(50), @dateAvAc datetime, @idArt bigint
AS
INSERT INTO AvAc (idMag, montant, client, dateAvAc, idArt) VALUES (@idMag, @montant, @client, @dateAvAc, @idArt)
GO
CREATE PROCEDURE Import_DeleteAvAc
AS
DELETE FROM AvAc
GO
CREATE PROCEDURE Import_AddEtiqPrint @idMag int, @idArt bigint, @quantite int, @pa money, @pv money, @pvs money
AS
INSERT INTO EtiqPrintQueue (idMag, idArt, quantite, pa, pv, pvs) VALUES (@idMag, @idArt, @quantite, @pa, @pv, @pvs)
GO
CREATE PROCEDURE Import_DeleteEtiqPrint
AS
DELETE FROM EtiqPrintQueue
GO
CREATE PROCEDURE Import_AddVendeur @initiale nvarchar(10), @prenom nvarchar(50), @idMag int, @id int OUTPUT
AS
SET @id = NULL
SELECT @id = id FROM Vendeur WHERE nom = '' AND prenom = @prenom AND initiale = @initiale AND idMag = @idMag
IF @id IS NULL
BEGIN
    INSERT INTO Vendeur (nom, prenom, initiale, idMag) VALUES ('', @prenom, @initiale, @idMag)
    SET @id = SCOPE_IDENTITY()
END
GO
CREATE PROCEDURE Import_AddStatVendeur @idMag int, @date datetime, @idVend int, @totVente money, @remise money, @nbrVente int, @nbrArticle int,
    @reelTotVente money, @reelNbrVente int, @reelNbrArticle int
AS
INSERT INTO StatVendeur (idMag, date, idVendeur, totVente, remise, nbrVente, nbrArticle, reelTotVente, reelNbrVente, reelNbrArticle)
VALUES (@idMag, @date, @idVend, @totVente, @remise, @nbrVente, @nbrArticle, @reelTotVente, @reelNbrVente, @reelNbrArticle)
GO
CREATE PROCEDURE Import_DeleteStatVendeurMonth @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM StatVendeur WHERE idMag = @idMag AND date >= @dateDebut AND date < DATEADD(day, 1, @dateFin)
GO
CREATE PROCEDURE Import_DeleteStatVendeur
AS
DELETE FROM StatVendeur
GO
CREATE PROCEDURE AddStatMag @idMag int, @date datetime, @totVente money, @totAchat money, @totremise money, @especes money, @cheque money,
    @carte money, @depense money, @nbrVente int, @nbrArticle int, @reelTotVente money, @reelNbrVente int, @reelNbrArticle int, @totVenteHT money
AS
INSERT INTO StatMag (idMag, date, totVente, totAchat, totremise, especes, cheque, carte, depense, nbrVente, nbrArticle, reelTotVente, reelNbrVente, reelNbrArticle, totVenteHT)
VALUES (@idMag, @date, @totVente, @totAchat, @totremise, @especes, @cheque, @carte, @depense, @nbrVente, @nbrArticle, @reelTotVente, @reelNbrVente, @reelNbrArticle, @totVenteHT)
GO
CREATE PROCEDURE Import_DeleteStatMagMonth @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM StatMag WHERE idMag = @idMag AND date >= @dateDebut AND date < DATEADD(day, 1, @dateFin)
GO
CREATE PROCEDURE Import_DeleteStatMag
AS
DELETE FROM StatMag
GO

-- Import (010): delivery notes of the legacy files, logged in ImportLivr (fichier MMYYS, pos < 0 supplier,
-- > 0 internal) so that a partial import can replace them; @id -1 when the article is unknown.
CREATE PROCEDURE Import_AddBL @type int, @idMag int, @idFourn int, @numero nvarchar(10), @date datetime, @remise float, @pointe bit,
    @comRetro float, @obs nvarchar(300), @totAtyp money, @id int OUTPUT
AS
INSERT INTO Livraison (type, idMag, idFourn, numero, dateLivr, pointe, totAtypique, remise, comRetro, obs)
VALUES (@type, @idMag, @idFourn, @numero, @date, @pointe, @totAtyp, @remise, @comRetro, @obs)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE Import_AddLigneBL @idLivr int, @idArt bigint, @quantite int, @PA money, @PV money, @PAExp money = 0, @id int OUTPUT
AS
SET @id = -1
IF EXISTS (SELECT 1 FROM Article WHERE id = @idArt)
BEGIN
    INSERT INTO LigneLivr (idLivr, idArt, quantite, PA, PV, PAExp) VALUES (@idLivr, @idArt, @quantite, @PA, @PV, @PAExp)
    SET @id = SCOPE_IDENTITY()
END
GO
CREATE PROCEDURE Import_AddImportBL @fichier nvarchar(6), @pos int, @idLivr int, @bonClient bit = 0
AS
DELETE FROM ImportLivr WHERE fichier = @fichier AND pos = @pos AND bonClient = @bonClient
INSERT INTO ImportLivr (fichier, pos, idLivr, bonClient) VALUES (@fichier, @pos, @idLivr, @bonClient)
GO
CREATE PROCEDURE Import_CheckArt @idArt bigint, @count int OUTPUT
AS
SELECT @count = COUNT(*) FROM Article WHERE id = @idArt
GO
CREATE PROCEDURE Import_DeleteLivr @bonClient bit = 0
AS
DELETE FROM LigneLivr WHERE idLivr IN (SELECT idLivr FROM ImportLivr WHERE bonClient = @bonClient)
DELETE FROM LigneLivrLibre WHERE idLivr IN (SELECT idLivr FROM ImportLivr WHERE bonClient = @bonClient)
DELETE FROM Livraison WHERE id IN (SELECT idLivr FROM ImportLivr WHERE bonClient = @bonClient)
DELETE FROM ImportLivr WHERE bonClient = @bonClient
GO
CREATE PROCEDURE Import_DeleteFacture @bonClient bit = 0
AS
UPDATE Livraison SET idFact = NULL WHERE idFact IN (SELECT idFact FROM ImportFact WHERE bonClient = @bonClient)
DELETE FROM EchFact WHERE idFact IN (SELECT idFact FROM ImportFact WHERE bonClient = @bonClient)
DELETE FROM FactureAvoir WHERE id IN (SELECT idFact FROM ImportFact WHERE bonClient = @bonClient)
DELETE FROM ImportFact WHERE bonClient = @bonClient
GO
-- Import (010): orders (comretro 1 = customer orders) of a store and period, or all of them.
CREATE PROCEDURE Import_DeleteComPeriode @bonClient int, @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM LigneCom WHERE idCom IN (SELECT id FROM Commande WHERE comretro = @bonClient AND idMag = @idMag
    AND dateCom >= @dateDebut AND dateCom < DATEADD(day, 1, @dateFin))
DELETE FROM Commande WHERE comretro = @bonClient AND idMag = @idMag AND dateCom >= @dateDebut AND dateCom < DATEADD(day, 1, @dateFin)
GO
CREATE PROCEDURE Import_DeleteCom @bonClient int = 0
AS
DELETE FROM LigneCom WHERE idCom IN (SELECT id FROM Commande WHERE comretro = @bonClient)
DELETE FROM Commande WHERE comretro = @bonClient
GO
-- Import (010): purchase and sales statistics. The tables have no secondary index to switch off during
-- the load: DisableIndex only checks the table, EnableIndex refreshes the statistics.
CREATE PROCEDURE DisableIndex @tableName nvarchar(50)
AS
IF @tableName NOT IN ('StatAchat', 'StatVente') RAISERROR('Table inconnue', 16, 1)
GO
CREATE PROCEDURE EnableIndex @tableName nvarchar(50)
AS
IF @tableName NOT IN ('StatAchat', 'StatVente') RAISERROR('Table inconnue', 16, 1)
ELSE EXEC sp_updatestats
GO
CREATE PROCEDURE getModFromArt @idArt bigint, @idMod int OUTPUT, @idCoul int OUTPUT, @idTail int OUTPUT, @idLong int OUTPUT
AS
SELECT @idMod = idMod, @idCoul = idCoul, @idTail = idTail, @idLong = idLong FROM Article WHERE id = @idArt
GO
CREATE PROCEDURE Import_AddStatAchat @idMag int, @idArt bigint, @idMod int, @idCoul int, @idTail int, @date datetime, @pa money, @pv money, @qtt int
AS
INSERT INTO StatAchat (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite)
VALUES (@idMag, @idArt, @idMod, @idCoul, @idTail, @date, @pa, @pv, @qtt)
GO
CREATE PROCEDURE Import_AddStatVente @idVend int, @heure nvarchar(10), @idMag int, @idArt bigint, @idMod int, @idCoul int, @idTail int,
    @date datetime, @pa money, @pv money, @qtt int
AS
INSERT INTO StatVente (idVend, heure, idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite)
VALUES (@idVend, @heure, @idMag, @idArt, @idMod, @idCoul, @idTail, @date, @pa, @pv, @qtt)
GO
CREATE PROCEDURE Import_DeleteStatAchatMonth @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM StatAchat WHERE idMag = @idMag AND date >= @dateDebut AND date < DATEADD(day, 1, @dateFin)
GO
CREATE PROCEDURE Import_DeleteStatVenteMonth @idMag int, @dateDebut datetime, @dateFin datetime
AS
DELETE FROM StatVente WHERE idMag = @idMag AND date >= @dateDebut AND date < DATEADD(day, 1, @dateFin)
GO
CREATE PROCEDURE Import_DeleteStatAchat
AS
DELETE FROM StatAchat
GO
CREATE PROCEDURE Import_DeleteStatVente
AS
DELETE FROM StatVente
GO
-- Import (010): loyalty cards; a card number already used gets the next free one (@found 1), a customer
-- already carded (nom, prenom) fails on IX_CarteFidel.
CREATE PROCEDURE AddFidel @id int OUTPUT, @idMag int, @intitule int, @nom nvarchar(20), @prenom nvarchar(20), @tel nvarchar(15), @mobile nvarchar(15),
    @adr nvarchar(50), @adr2 nvarchar(50), @cp nvarchar(10), @ville nvarchar(20), @pays nvarchar(20), @moisNaiss smallint, @anneeNaiss smallint,
    @dateCreation nvarchar(10), @obs nvarchar(500), @nbrPass int, @nbrArt int, @totMontant money, @found int OUTPUT
AS
SET @found = 0
IF EXISTS (SELECT 1 FROM CarteFidel WHERE id = @id)
BEGIN
    SELECT @id = MAX(id) + 1 FROM CarteFidel
    SET @found = 1
END
INSERT INTO CarteFidel (id, idMag, intitule, nom, prenom, tel, mobile, adr, adr2, cp, ville, pays, moisNaiss, anneeNaiss, dateCreation, obs, nbrPass, nbrArt, totMontant)
VALUES (@id, @idMag, @intitule, @nom, @prenom, @tel, @mobile, @adr, @adr2, @cp, @ville, @pays, @moisNaiss, @anneeNaiss,
    CASE WHEN @dateCreation = '' THEN NULL ELSE CONVERT(datetime, @dateCreation, 103) END, @obs, @nbrPass, @nbrArt, @totMontant)
GO
CREATE PROCEDURE AddFidelDetail @idCarteFid int, @date nvarchar(10), @description nvarchar(100), @idMag int, @qte int, @pVente money, @pVendu money, @utilise bit
AS
INSERT INTO CarteFidelDetail (idCarteFid, idMag, date, description, qte, pVente, pVendu, utilise)
VALUES (@idCarteFid, @idMag, CONVERT(datetime, @date, 103), @description, @qte, @pVente, @pVendu, @utilise)
GO
CREATE PROCEDURE Import_DeleteFidel
AS
DELETE FROM CarteFidelDetail
DELETE FROM CarteFidel
GO
-- Invoices and credit notes (010 import, 003 entry): the invoice (qtt -1 unless free), its due date and its removal.
CREATE PROCEDURE AddFact @type int, @numero nvarchar(10), @date datetime, @montant money, @montantht money, @ech int, @tva1 money, @tva2 money,
    @tva3 money, @tva4 money, @tva5 money, @remise float, @escompte float, @taxePara money, @transportHT money, @transportTVA money,
    @tvaFixe bit, @etat int = 0, @qtt int = -1, @id int OUTPUT
AS
INSERT INTO FactureAvoir (type, numero, dateFact, montant, montantht, ech, montanttva1, montanttva2, montanttva3, montanttva4, montanttva5,
    remise, escompte, taxePara, transportHT, transportTVA, tvaFixe, etat, qtt)
VALUES (@type, @numero, @date, @montant, @montantht, @ech, @tva1, @tva2, @tva3, @tva4, @tva5, @remise, @escompte, @taxePara, @transportHT,
    @transportTVA, @tvaFixe, @etat, @qtt)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE DeleteFacture @idBon int
AS
UPDATE Livraison SET idFact = NULL WHERE idFact = @idBon
DELETE FROM EchFact WHERE idFact = @idBon
DELETE FROM FactureAvoir WHERE id = @idBon
GO
-- Import (010): invoices logged in ImportFact, linked to the delivery notes they name (file MMYYS and record).
CREATE PROCEDURE Import_AddEchFact @idFact int, @date datetime, @montant money
AS
INSERT INTO EchFact (idFact, dateEch, montant) VALUES (@idFact, @date, @montant)
GO
CREATE PROCEDURE Import_AddImportFact @fichier nvarchar(6), @idFact int, @interne bit, @bonClient bit = 0
AS
INSERT INTO ImportFact (fichier, idFact, interne, bonClient) VALUES (@fichier, @idFact, @interne, @bonClient)
GO
CREATE PROCEDURE Import_FindBL @fichier nvarchar(6), @pos int, @bonClient bit = 0, @idLivr int OUTPUT
AS
SET @idLivr = -1
SELECT @idLivr = idLivr FROM ImportLivr WHERE fichier = @fichier AND pos = @pos AND bonClient = @bonClient
GO
CREATE PROCEDURE Import_LinkFactBL @idLivr int, @idFact int, @invertPosMag bit
AS
UPDATE Livraison SET idFact = NULLIF(@idFact, 0) WHERE id = @idLivr
IF @invertPosMag = 1
    UPDATE Livraison SET idMag = idFourn, idFourn = idMag WHERE id = @idLivr
GO
-- Import (010): the agent of a customer order, kept as the customer's agent.
CREATE PROCEDURE Import_AddAgent @nomAgent nvarchar(50), @idClient int
AS
DECLARE @id int
SET @id = NULL
SELECT @id = id FROM Agent WHERE nom = @nomAgent
IF @id IS NULL
BEGIN
    INSERT INTO Agent (nom, idClient) VALUES (@nomAgent, @idClient)
    SET @id = SCOPE_IDENTITY()
END
UPDATE FournMag SET idAgent = @id WHERE id = @idClient
GO
-- Import (010): free line of the delivery note made for a customer invoice without notes.
CREATE PROCEDURE Import_AddLigneBLLibre @idLivr int, @qte int, @libelle nvarchar(50), @prix money, @PA money
AS
INSERT INTO LigneLivrLibre (idLivr, qte, libelle, prix, PA) VALUES (@idLivr, @qte, @libelle, @prix, @PA)
GO
-- Import (010): one closed till per store and day (a new import of the day replaces it), its tickets and payments.
CREATE PROCEDURE Import_AddCaisse @idMag int, @date datetime, @id int OUTPUT
AS
DELETE FROM TicketReglement WHERE idTicket IN (SELECT t.id FROM Ticket t JOIN Caisse c ON c.id = t.idCaisse WHERE c.idMag = @idMag AND c.date = @date)
DELETE FROM TicketLigne WHERE idTicket IN (SELECT t.id FROM Ticket t JOIN Caisse c ON c.id = t.idCaisse WHERE c.idMag = @idMag AND c.date = @date)
DELETE FROM Ticket WHERE idCaisse IN (SELECT id FROM Caisse WHERE idMag = @idMag AND date = @date)
DELETE FROM Caisse WHERE idMag = @idMag AND date = @date
INSERT INTO Caisse (idMag, date, closed) VALUES (@idMag, @date, 1)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE Import_AddTicket @idCaisse int, @numero int, @id int OUTPUT
AS
INSERT INTO Ticket (idCaisse, numero) VALUES (@idCaisse, @numero)
SET @id = SCOPE_IDENTITY()
GO
CREATE PROCEDURE Import_AddTicketLigne @idTicket int, @idArt bigint, @prixVente money, @prixAchat money, @remise money
AS
INSERT INTO TicketLigne (idTicket, idArt, quantite, prixVente, prixAchat, remise) VALUES (@idTicket, @idArt, 1, @prixVente, @prixAchat, @remise)
GO
CREATE PROCEDURE Import_AddTicketReglement @idTicket int, @idTypeRegl int, @montant money
AS
INSERT INTO TicketReglement (idTicket, idTypeRegl, montant) VALUES (@idTicket, @idTypeRegl, @montant)
GO
CREATE PROCEDURE Import_DeleteCaisse
AS
DELETE FROM TicketReglement
DELETE FROM TicketLigne
DELETE FROM Ticket
DELETE FROM Caisse
GO

-- Detail (002): suppliers/categories and customers present (ribbon tabs).
CREATE PROCEDURE CountFournCat @count int OUTPUT
AS
SET @count = 0
IF EXISTS (SELECT 1 FROM FournMag WHERE type = 1 AND id <> 0) SELECT @count = COUNT(*) FROM Categorie WHERE id <> 0
GO
CREATE PROCEDURE CountClient @count int OUTPUT
AS
SELECT @count = COUNT(*) FROM FournMag WHERE type = 3
GO
-- Detail (002): stock thresholds of one level set to 0 in the user's selected stores.
CREATE PROCEDURE CleanSeuil @level int
AS
IF @level = 1 UPDATE StockMag SET alarm1 = 0 WHERE idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())
IF @level = 2 UPDATE StockMag SET alarm2 = 0 WHERE idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())
IF @level = 3 UPDATE StockMag SET alarm3 = 0 WHERE idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())
GO
-- @idMag = 0: the user's selected stores (dtStock frmHistArt).
CREATE PROCEDURE GetStockArt @idArt bigint, @idMag int, @qtt int OUTPUT
AS
SELECT @qtt = COALESCE(SUM(quantite), 0) FROM StockMag WHERE idArt = @idArt
    AND (idMag = @idMag OR (@idMag = 0 AND idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())))
GO
CREATE PROCEDURE CountFidelPrint @opt int, @cnt int OUTPUT
AS
SELECT @cnt = COUNT(*) FROM FidelPrintQueue WHERE opt = @opt
GO
-- Detail (002) frmPointeuseDetail: punches added or moved at the central office.
CREATE PROCEDURE AddPointage @idVendeur int, @evtType int, @evtDate datetime, @evtMag int, @evt nvarchar(255)
AS
INSERT INTO Pointage (idVendeur, evtType, evtDate, evtMag, evt) VALUES (@idVendeur, @evtType, @evtDate, @evtMag, @evt)
GO
CREATE PROCEDURE ChangePointage @idVendeur int, @evtType int, @evtDate datetime, @newEvtDate datetime, @evtMag int, @evt nvarchar(255)
AS
UPDATE Pointage SET evtDate = @newEvtDate, evt = @evt WHERE idVendeur = @idVendeur AND evtType = @evtType AND evtDate = @evtDate AND evtMag = @evtMag
GO
-- Detail (002) till dashboard: per store with a till on the day, takings (types 1, 2, 3, 5 of the
-- tickets not cancelled), sales (tickets without options 2, 4, 8), closed flag and the day's target.
CREATE PROCEDURE CaisseStatus @dateJour varchar(10) = NULL
AS
DECLARE @d datetime
IF @dateJour IS NULL SET @d = CONVERT(datetime, CONVERT(varchar(10), GETDATE(), 103), 103)
ELSE SET @d = CONVERT(datetime, @dateJour, 103)
SELECT m.raison_sociale,
    CAST(COALESCE((SELECT SUM(r.montant) FROM TicketReglement r INNER JOIN Ticket t ON t.id = r.idTicket WHERE t.idCaisse = c.id AND t.optionTicket & 2 = 0 AND r.idTypeRegl IN (1, 2, 3, 5)), 0) AS decimal(19, 2)),
    CAST((SELECT COUNT(*) FROM Ticket t WHERE t.idCaisse = c.id AND t.optionTicket & 14 = 0) AS int),
    c.closed, c.idMag,
    CAST(COALESCE((SELECT SUM(o.montant) FROM Objectif o WHERE o.idMag = c.idMag AND o.date = c.date), 0) AS decimal(19, 2))
FROM Caisse c INNER JOIN FournMag m ON m.id = c.idMag
WHERE c.date = @d
ORDER BY m.raison_sociale
GO
-- Detail (002) frmCaisseValidStats: the tills of the user's stored period and stores, by day; a
-- till is validated when its store has a StatMag row for its day, with misc. sales when a line
-- sells article 0.
CREATE PROCEDURE GetCaissePrepStat
AS
SELECT c.id, c.idMag, COALESCE(m.raison_sociale, ''), c.date, c.closed,
    CAST(CASE WHEN EXISTS (SELECT 1 FROM StatMag s WHERE s.idMag = c.idMag AND s.date = c.date) THEN 1 ELSE 0 END AS bit),
    CAST(CASE WHEN EXISTS (SELECT 1 FROM TicketLigne l INNER JOIN Ticket t ON t.id = l.idTicket WHERE t.idCaisse = c.id AND l.idArt = 0) THEN 1 ELSE 0 END AS bit)
FROM Caisse c
INNER JOIN DateFilter df ON df.uid = USER_ID() AND c.date >= df.fromD AND c.date < df.toD
INNER JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = c.idMag
LEFT JOIN FournMag m ON m.id = c.idMag
ORDER BY c.date, m.raison_sociale
GO
CREATE PROCEDURE GetCaissePrepStatInfo @idCaisse int, @closed bit OUTPUT, @hasStats bit OUTPUT, @hasDivers bit OUTPUT
AS
SELECT @closed = closed FROM Caisse WHERE id = @idCaisse
SET @hasStats = 0
IF EXISTS (SELECT 1 FROM StatMag s INNER JOIN Caisse c ON s.idMag = c.idMag AND s.date = c.date WHERE c.id = @idCaisse) SET @hasStats = 1
SET @hasDivers = 0
IF EXISTS (SELECT 1 FROM TicketLigne l INNER JOIN Ticket t ON t.id = l.idTicket WHERE t.idCaisse = @idCaisse AND l.idArt = 0) SET @hasDivers = 1
GO
CREATE PROCEDURE DeleteStatCaisse @idCaisse int
AS
DECLARE @idMag int, @d datetime
SELECT @idMag = idMag, @d = date FROM Caisse WHERE id = @idCaisse
DELETE FROM StatVente WHERE idMag = @idMag AND date >= @d AND date < DATEADD(day, 1, @d)
DELETE FROM StatMag WHERE idMag = @idMag AND date >= @d AND date < DATEADD(day, 1, @d)
DELETE FROM StatVendeur WHERE idMag = @idMag AND date >= @d AND date < DATEADD(day, 1, @d)
GO
CREATE PROCEDURE AddStatVenteFromCaisse @idCaisse int
AS
INSERT INTO StatVente (idMag, idArt, idMod, idCoul, idTail, idVend, date, prixAchat, prixVente, quantite)
SELECT c.idMag, l.idArt, a.idMod, a.idCoul, a.idTail, l.idVendeur, c.date, l.prixAchat, l.prixVente, l.quantite
FROM TicketLigne l INNER JOIN Ticket t ON t.id = l.idTicket INNER JOIN Caisse c ON c.id = t.idCaisse INNER JOIN Article a ON a.id = l.idArt
WHERE c.id = @idCaisse AND t.optionTicket & 14 = 0 AND l.idArt <> 0
GO
CREATE PROCEDURE GetCaisseTotReglDep @idCaisse int, @esp money OUTPUT, @chq money OUTPUT, @cb money OUTPUT, @depenses money OUTPUT
AS
SELECT @esp = COALESCE(SUM(CASE WHEN r.idTypeRegl = 1 THEN r.montant ELSE 0 END), 0),
    @chq = COALESCE(SUM(CASE WHEN r.idTypeRegl IN (2, 5) THEN r.montant ELSE 0 END), 0),
    @cb = COALESCE(SUM(CASE WHEN r.idTypeRegl = 3 THEN r.montant ELSE 0 END), 0)
FROM TicketReglement r INNER JOIN Ticket t ON t.id = r.idTicket WHERE t.idCaisse = @idCaisse AND t.optionTicket & 2 = 0
SELECT @depenses = COALESCE(SUM(d.montant), 0) FROM Depense d INNER JOIN Caisse c ON c.idMag = d.idMag AND d.date >= c.date AND d.date < DATEADD(day, 1, c.date) WHERE c.id = @idCaisse
GO
CREATE PROCEDURE AddStatMagFromCaisse @idCaisse int, @totVente money, @totAchat money, @totremise money, @especes money, @cheque money, @carte money, @depense money,
    @nbrVente int, @nbrArticle int, @reelTotVente money, @reelNbrVente int, @reelNbrArticle int, @totVenteHT money, @nbrPassage int
AS
INSERT INTO StatMag (idMag, date, totVente, totAchat, totremise, especes, cheque, carte, depense, nbrVente, nbrArticle, reelTotVente, reelNbrVente, reelNbrArticle, totVenteHT, nbrPassage)
SELECT idMag, date, @totVente, @totAchat, @totremise, @especes, @cheque, @carte, @depense, @nbrVente, @nbrArticle, @reelTotVente, @reelNbrVente, @reelNbrArticle, @totVenteHT, @nbrPassage
FROM Caisse WHERE id = @idCaisse
GO
CREATE PROCEDURE AddStatVendeurFromCaisse @idCaisse int
AS
INSERT INTO StatVendeur (idMag, idVendeur, date, totVente, remise, nbrVente, nbrArticle, reelTotVente, reelNbrVente, reelNbrArticle)
SELECT c.idMag, l.idVendeur, c.date, SUM(l.quantite * l.prixVente - l.remise), SUM(l.remise), COUNT(DISTINCT t.id), SUM(l.quantite),
    SUM(CASE WHEN l.idArt <> 0 THEN l.quantite * l.prixVente - l.remise ELSE 0 END),
    COUNT(DISTINCT CASE WHEN l.idArt <> 0 THEN t.id END), SUM(CASE WHEN l.idArt <> 0 THEN l.quantite ELSE 0 END)
FROM TicketLigne l INNER JOIN Ticket t ON t.id = l.idTicket INNER JOIN Caisse c ON c.id = t.idCaisse
WHERE c.id = @idCaisse AND t.optionTicket & 14 = 0
GROUP BY c.idMag, l.idVendeur, c.date
GO
-- Detail (002) frmDelete: purge of one store's records over a period (@from, @to: dd/MM/yyyy,
-- end day included); @cnt = the records found, deleted too when @doIt = 1.
CREATE PROCEDURE PurgeCaisses @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM Caisse WHERE idMag = @idMag AND date >= @d1 AND date < @d2
IF @doIt = 1
BEGIN
    DELETE FROM TicketReglement WHERE idTicket IN (SELECT t.id FROM Ticket t INNER JOIN Caisse c ON c.id = t.idCaisse WHERE c.idMag = @idMag AND date >= @d1 AND date < @d2)
    DELETE FROM TicketLigne WHERE idTicket IN (SELECT t.id FROM Ticket t INNER JOIN Caisse c ON c.id = t.idCaisse WHERE c.idMag = @idMag AND date >= @d1 AND date < @d2)
    DELETE FROM Ticket WHERE idCaisse IN (SELECT c.id FROM Caisse c WHERE c.idMag = @idMag AND date >= @d1 AND date < @d2)
    DELETE FROM Caisse WHERE idMag = @idMag AND date >= @d1 AND date < @d2
END
GO
CREATE PROCEDURE PurgeVentesAnnul @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM Ticket t INNER JOIN Caisse c ON c.id = t.idCaisse WHERE c.idMag = @idMag AND c.date >= @d1 AND c.date < @d2 AND t.optionTicket & 2 <> 0
IF @doIt = 1
BEGIN
    DELETE FROM TicketReglement WHERE idTicket IN (SELECT t.id FROM Ticket t INNER JOIN Caisse c ON c.id = t.idCaisse WHERE c.idMag = @idMag AND c.date >= @d1 AND c.date < @d2 AND t.optionTicket & 2 <> 0)
    DELETE FROM TicketLigne WHERE idTicket IN (SELECT t.id FROM Ticket t INNER JOIN Caisse c ON c.id = t.idCaisse WHERE c.idMag = @idMag AND c.date >= @d1 AND c.date < @d2 AND t.optionTicket & 2 <> 0)
    DELETE FROM Ticket WHERE optionTicket & 2 <> 0 AND idCaisse IN (SELECT c.id FROM Caisse c WHERE c.idMag = @idMag AND c.date >= @d1 AND c.date < @d2)
END
GO
CREATE PROCEDURE PurgeBC @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM Commande WHERE idMag = @idMag AND idFourn IN (SELECT id FROM FournMag WHERE type = 1) AND dateCom >= @d1 AND dateCom < @d2
IF @doIt = 1
BEGIN
    DELETE FROM LigneCom WHERE idCom IN (SELECT c.id FROM Commande c WHERE c.idMag = @idMag AND c.idFourn IN (SELECT id FROM FournMag WHERE type = 1) AND dateCom >= @d1 AND dateCom < @d2)
    DELETE FROM Commande WHERE idMag = @idMag AND idFourn IN (SELECT id FROM FournMag WHERE type = 1) AND dateCom >= @d1 AND dateCom < @d2
END
GO
CREATE PROCEDURE PurgeBL @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM Livraison WHERE idMag = @idMag AND type IN (1, 2) AND dateLivr >= @d1 AND dateLivr < @d2
IF @doIt = 1
BEGIN
    DELETE FROM LigneLivr WHERE idLivr IN (SELECT c.id FROM Livraison c WHERE c.idMag = @idMag AND c.type IN (1, 2) AND dateLivr >= @d1 AND dateLivr < @d2)
    DELETE FROM Livraison WHERE idMag = @idMag AND type IN (1, 2) AND dateLivr >= @d1 AND dateLivr < @d2
END
GO
CREATE PROCEDURE PurgeBLI @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM Livraison WHERE idMag = @idMag AND type IN (3, 4) AND dateLivr >= @d1 AND dateLivr < @d2
IF @doIt = 1
BEGIN
    DELETE FROM LigneLivr WHERE idLivr IN (SELECT c.id FROM Livraison c WHERE c.idMag = @idMag AND c.type IN (3, 4) AND dateLivr >= @d1 AND dateLivr < @d2)
    DELETE FROM Livraison WHERE idMag = @idMag AND type IN (3, 4) AND dateLivr >= @d1 AND dateLivr < @d2
END
GO
CREATE PROCEDURE PurgeBLClient @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM Livraison WHERE idMag = @idMag AND type IN (5, 6, 7) AND dateLivr >= @d1 AND dateLivr < @d2
IF @doIt = 1
BEGIN
    DELETE FROM LigneLivr WHERE idLivr IN (SELECT c.id FROM Livraison c WHERE c.idMag = @idMag AND c.type IN (5, 6, 7) AND dateLivr >= @d1 AND dateLivr < @d2)
    DELETE FROM LigneLivrLibre WHERE idLivr IN (SELECT c.id FROM Livraison c WHERE c.idMag = @idMag AND c.type IN (5, 6, 7) AND dateLivr >= @d1 AND dateLivr < @d2)
    DELETE FROM Livraison WHERE idMag = @idMag AND type IN (5, 6, 7) AND dateLivr >= @d1 AND dateLivr < @d2
END
GO
CREATE PROCEDURE PurgeFact @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM FactureAvoir WHERE type IN (0, 1) AND id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2
IF @doIt = 1
BEGIN
    DELETE FROM EchFact WHERE idFact IN (SELECT c.id FROM FactureAvoir c WHERE c.type IN (0, 1) AND c.id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2)
    DELETE FROM FactureAvoir WHERE type IN (0, 1) AND id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2
    UPDATE Livraison SET idFact = NULL WHERE idMag = @idMag AND idFact NOT IN (SELECT id FROM FactureAvoir)
END
GO
CREATE PROCEDURE PurgeFactInt @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM FactureAvoir WHERE type IN (2, 3) AND id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2
IF @doIt = 1
BEGIN
    DELETE FROM EchFact WHERE idFact IN (SELECT c.id FROM FactureAvoir c WHERE c.type IN (2, 3) AND c.id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2)
    DELETE FROM FactureAvoir WHERE type IN (2, 3) AND id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2
    UPDATE Livraison SET idFact = NULL WHERE idMag = @idMag AND idFact NOT IN (SELECT id FROM FactureAvoir)
END
GO
CREATE PROCEDURE PurgeFactClient @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM FactureAvoir WHERE type IN (4, 5) AND id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2
IF @doIt = 1
BEGIN
    DELETE FROM EchFact WHERE idFact IN (SELECT c.id FROM FactureAvoir c WHERE c.type IN (4, 5) AND c.id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2)
    DELETE FROM FactureAvoir WHERE type IN (4, 5) AND id IN (SELECT idFact FROM Livraison WHERE idMag = @idMag) AND dateFact >= @d1 AND dateFact < @d2
    UPDATE Livraison SET idFact = NULL WHERE idMag = @idMag AND idFact NOT IN (SELECT id FROM FactureAvoir)
END
GO
CREATE PROCEDURE PurgeStatsAchats @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM StatAchat WHERE idMag = @idMag AND date >= @d1 AND date < @d2
IF @doIt = 1 DELETE FROM StatAchat WHERE idMag = @idMag AND date >= @d1 AND date < @d2
GO
CREATE PROCEDURE PurgeStatsVentes @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM StatVente WHERE idMag = @idMag AND date >= @d1 AND date < @d2
IF @doIt = 1 DELETE FROM StatVente WHERE idMag = @idMag AND date >= @d1 AND date < @d2
GO
CREATE PROCEDURE PurgeStatsMags @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM StatMag WHERE idMag = @idMag AND date >= @d1 AND date < @d2
IF @doIt = 1 DELETE FROM StatMag WHERE idMag = @idMag AND date >= @d1 AND date < @d2
GO
CREATE PROCEDURE PurgeStatsVendeurs @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM StatVendeur WHERE idMag = @idMag AND date >= @d1 AND date < @d2
IF @doIt = 1 DELETE FROM StatVendeur WHERE idMag = @idMag AND date >= @d1 AND date < @d2
GO
CREATE PROCEDURE PurgeDepenses @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM Depense WHERE idMag = @idMag AND date >= @d1 AND date < @d2
IF @doIt = 1 DELETE FROM Depense WHERE idMag = @idMag AND date >= @d1 AND date < @d2
GO
CREATE PROCEDURE PurgeFidel @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM CarteFidelDetail WHERE idMag = @idMag AND date >= @d1 AND date < @d2
IF @doIt = 1 DELETE FROM CarteFidelDetail WHERE idMag = @idMag AND date >= @d1 AND date < @d2
GO
CREATE PROCEDURE PurgeLogs @doIt bit, @from varchar(10), @to varchar(10), @idMag int, @cnt int OUTPUT
AS
DECLARE @d1 datetime, @d2 datetime
SET @d1 = CONVERT(datetime, @from, 103)
SET @d2 = DATEADD(day, 1, CONVERT(datetime, @to, 103))
SELECT @cnt = COUNT(*) FROM [Log] WHERE idMag = @idMag AND date >= @d1 AND date < @d2
IF @doIt = 1 DELETE FROM [Log] WHERE idMag = @idMag AND date >= @d1 AND date < @d2
GO
-- dtBons2 (003): invoices, credit notes and customer documents
-- Links a note to an invoice (@num: invoice number of the note when given).
CREATE PROCEDURE UpdateBL @idBL int, @idFact int, @num nvarchar(10) = ''
AS
UPDATE Livraison SET idFact = @idFact WHERE id = @idBL
GO
CREATE PROCEDURE UpdateFact @id int, @numero nvarchar(10), @ech int, @date datetime, @etat int = 0
AS
UPDATE FactureAvoir SET numero = @numero, ech = @ech, dateFact = @date, etat = @etat WHERE id = @id
GO
CREATE PROCEDURE UpdateFactTot @id int, @montant money, @montantht money, @tva1 money, @tva2 money, @tva3 money, @tva4 money, @tva5 money,
    @remise float, @escompte float, @taxePara money, @transportHT money, @transportTVA money, @tvaFixe bit
AS
UPDATE FactureAvoir SET montant = @montant, montantht = @montantht, montanttva1 = @tva1, montanttva2 = @tva2, montanttva3 = @tva3,
    montanttva4 = @tva4, montanttva5 = @tva5, remise = @remise, escompte = @escompte, taxePara = @taxePara, transportHT = @transportHT,
    transportTVA = @transportTVA, tvaFixe = @tvaFixe
WHERE id = @id
GO
-- Invoicing terms of a destination (discount, early-payment discount, VAT mode, transport).
CREATE PROCEDURE GetFactTalonInfo @idDest int, @pRemise decimal(18, 4) OUTPUT, @pEscompte decimal(18, 4) OUTPUT, @typeTVA int OUTPUT,
    @transportMontant decimal(18, 4) OUTPUT, @transportPTotal decimal(18, 4) OUTPUT, @transportMontantPiece decimal(18, 4) OUTPUT,
    @transportTVA decimal(18, 4) OUTPUT
AS
SELECT @pRemise = COALESCE(remise, 0), @pEscompte = COALESCE(pEscompte, 0), @typeTVA = COALESCE(typeTVA, 0),
    @transportMontant = COALESCE(transportMontant, 0), @transportPTotal = COALESCE(transportPTotal, 0),
    @transportMontantPiece = COALESCE(transportMontantPiece, 0), @transportTVA = COALESCE(transportTVA, 0)
FROM FournMag WHERE id = @idDest
GO
CREATE PROCEDURE CleanEchFact @idFact int
AS
DELETE FROM EchFact WHERE idFact = @idFact
GO
CREATE PROCEDURE AddEchFact @idFact int, @dateEch datetime, @montant money
AS
INSERT INTO EchFact (idFact, dateEch, montant) VALUES (@idFact, @dateEch, @montant)
GO
CREATE PROCEDURE AddLigneBLLibre @idLivr int, @libelle nvarchar(50), @qte int, @prix money
AS
INSERT INTO LigneLivrLibre (idLivr, libelle, qte, prix) VALUES (@idLivr, @libelle, @qte, @prix)
GO
CREATE PROCEDURE UpdateBCComRetro @idBC int, @comRetro float
AS
UPDATE Commande SET comretro = @comRetro WHERE id = @idBC
GO
CREATE PROCEDURE UpdateBLRemise @idBL int, @remise float
AS
UPDATE Livraison SET remise = @remise WHERE id = @idBL
GO
CREATE PROCEDURE UpdateBLComRetro @idBL int, @comRetro float
AS
UPDATE Livraison SET comRetro = @comRetro WHERE id = @idBL
GO
-- Sales statistics of a customer note (returns count negative), marked with the note.
CREATE PROCEDURE AddStatVFromBL @idBL int, @sortieStock bit
AS
INSERT INTO StatVente (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite, idLivr)
SELECT l.idMag, ll.idArt, a.idMod, a.idCoul, a.idTail, l.dateLivr, ll.PA, ll.PV * (1 - l.remise / 100),
    CASE WHEN @sortieStock = 1 THEN ll.quantite ELSE -ll.quantite END, @idBL
FROM LigneLivr ll JOIN Livraison l ON l.id = ll.idLivr JOIN Article a ON a.id = ll.idArt WHERE ll.idLivr = @idBL
GO
-- Only this note's rows: other notes' and tills' sales of the day stay.
CREATE PROCEDURE DeleteStatVFromBL @idBL int
AS
DELETE FROM StatVente WHERE idLivr = @idBL
GO
-- Purchase statistics (stock movements) of a note: out of the store when @sortieStock; the opposite
-- in the destination store of an internal note when @applyMagDest.
CREATE PROCEDURE AddStatAFromBL @idBL int, @sortieStock bit, @clientMode bit, @applyMagDest bit
AS
INSERT INTO StatAchat (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite)
SELECT l.idMag, ll.idArt, a.idMod, a.idCoul, a.idTail, l.dateLivr, ll.PA, ll.PV, CASE WHEN @sortieStock = 1 THEN -ll.quantite ELSE ll.quantite END
FROM LigneLivr ll JOIN Livraison l ON l.id = ll.idLivr JOIN Article a ON a.id = ll.idArt WHERE ll.idLivr = @idBL
IF @applyMagDest = 1 AND EXISTS (SELECT 1 FROM Livraison WHERE id = @idBL AND idFourn <> idMag)
    INSERT INTO StatAchat (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite)
    SELECT l.idFourn, ll.idArt, a.idMod, a.idCoul, a.idTail, l.dateLivr, ll.PA, ll.PV, CASE WHEN @sortieStock = 1 THEN ll.quantite ELSE -ll.quantite END
    FROM LigneLivr ll JOIN Livraison l ON l.id = ll.idLivr JOIN Article a ON a.id = ll.idArt WHERE ll.idLivr = @idBL
GO
-- Stock: a model's stock in one store, or in the user's selected stores (@idMag = 0).
CREATE PROCEDURE GetStockMod @idMod int, @idCoul int, @idMag int, @qtt int OUTPUT
AS
SELECT @qtt = COALESCE(SUM(s.quantite), 0) FROM StockMag s JOIN Article a ON a.id = s.idArt
WHERE a.idMod = @idMod AND (@idCoul = 0 OR a.idCoul = @idCoul)
    AND (s.idMag = @idMag OR (@idMag = 0 AND s.idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())))
GO
-- Thresholds of a model's articles in one store, or in the selected stores when @idMag is not given.
-- @numSeuil lists the levels by their digits: 13 sets thresholds 1 and 3.
CREATE PROCEDURE UpdateSeuil @idMod int, @idMag int = NULL, @numSeuil int, @value int
AS
UPDATE StockMag SET
    alarm1 = CASE WHEN @numSeuil % 10 = 1 OR (@numSeuil / 10) % 10 = 1 OR @numSeuil / 100 = 1 THEN @value ELSE alarm1 END,
    alarm2 = CASE WHEN @numSeuil % 10 = 2 OR (@numSeuil / 10) % 10 = 2 OR @numSeuil / 100 = 2 THEN @value ELSE alarm2 END,
    alarm3 = CASE WHEN @numSeuil % 10 = 3 OR (@numSeuil / 10) % 10 = 3 OR @numSeuil / 100 = 3 THEN @value ELSE alarm3 END
WHERE idArt IN (SELECT id FROM Article WHERE idMod = @idMod)
    AND (idMag = @idMag OR (@idMag IS NULL AND idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())))
GO
CREATE PROCEDURE UpdateSeuilResult @idMod int, @idMag int, @numSeuil int, @value int OUTPUT
AS
SELECT @value = COALESCE(MAX(CASE @numSeuil WHEN 1 THEN s.alarm1 WHEN 2 THEN s.alarm2 ELSE s.alarm3 END), 0)
FROM StockMag s JOIN Article a ON a.id = s.idArt WHERE a.idMod = @idMod AND s.idMag = @idMag
GO
CREATE PROCEDURE UpdateSeuilArt @idArt bigint, @idMag int, @alarm1 int, @alarm2 int, @alarm3 int
AS
UPDATE StockMag SET alarm1 = @alarm1, alarm2 = @alarm2, alarm3 = @alarm3 WHERE idArt = @idArt AND idMag = @idMag
GO
CREATE PROCEDURE GetModFromArtVisible @idArt bigint, @idMod int OUTPUT, @idCoul int OUTPUT, @idTail int OUTPUT, @idLong int OUTPUT
AS
SELECT @idMod = a.idMod, @idCoul = a.idCoul, @idTail = a.idTail, @idLong = a.idLong
FROM Article a JOIN Model m ON m.id = a.idMod WHERE a.id = @idArt AND m.visible = 1
GO
-- slFidele (020): a card into the print list of opt (1 chosen cards, 2 new cards), once per call.
CREATE PROCEDURE AddFidelPrint @idFidel int, @opt int
AS
INSERT INTO FidelPrintQueue (idFidel, opt) VALUES (@idFidel, @opt)
GO
-- Admin (001) frmPostes/frmCaisseFilter: drops pairs of vanished postes/shops, each till sees its own shop.
CREATE PROCEDURE InitMagView
AS
DELETE FROM magView WHERE idPoste NOT IN (SELECT id FROM Poste) OR idMag NOT IN (SELECT id FROM FournMag WHERE type = 2)
INSERT INTO magView (idPoste, idMag) SELECT p.id, p.idMag FROM Poste p
WHERE p.idMag IS NOT NULL AND NOT EXISTS (SELECT 1 FROM magView v WHERE v.idPoste = p.id AND v.idMag = p.idMag)
GO
-- Admin (001) frmPostes: stock rows of a new shop, prices and thresholds taken from the reference shop.
CREATE PROCEDURE CreateMagStocks @idMag int, @idMagRef int
AS
INSERT INTO StockMag (idArt, idMag, prixVente, prixVenteSolde, alarm1, alarm2, alarm3)
SELECT a.id, @idMag, ISNULL(r.prixVente, 0), ISNULL(r.prixVenteSolde, 0), ISNULL(r.alarm1, 0), ISNULL(r.alarm2, 0), ISNULL(r.alarm3, 0)
FROM Article a LEFT JOIN StockMag r ON r.idArt = a.id AND r.idMag = @idMagRef
WHERE NOT EXISTS (SELECT 1 FROM StockMag s WHERE s.idArt = a.id AND s.idMag = @idMag)
GO
-- Admin (001) frmVersion: version a poste must run.
CREATE PROCEDURE SetPosteReqVersion @idPoste int, @version nvarchar(10)
AS
UPDATE Poste SET reqVersion = @version WHERE id = @idPoste
GO

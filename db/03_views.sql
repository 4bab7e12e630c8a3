-- Views read by the data sets' table views (slDataLibrary Schema.xml).
-- Views marked "period" keep the rows of the current user's stored period (DateFilter, written by
-- SetDateFilter with toD = last day + 1); "stores" keep the stores of the user's filterMag rows.
-- The user is USER_ID(), the value the connection layer keeps as gDBConfigMgr.userId.

-- Tables read only by these views: inventory logs with their variance lines, and the store, date
-- and quantity of a deferred sale.
CREATE TABLE InventLog (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_InventLog PRIMARY KEY,
    idMag int NOT NULL, dateOp datetime NOT NULL, description nvarchar(100) NULL)
GO
CREATE TABLE InventLogDetail (
    idLog int NOT NULL, idArt bigint NOT NULL, ecart int NOT NULL CONSTRAINT DF_InventLogDetail_ecart DEFAULT 0,
    CONSTRAINT PK_InventLogDetail PRIMARY KEY (idLog, idArt))
GO
ALTER TABLE VenteDiffDetail ADD idMag int NULL, date datetime NULL, quantite int NULL
GO

-- Helpers: an article or model with its catalogue names.
CREATE VIEW ArtInfo AS
SELECT a.id AS idArt, a.idMod, a.idCoul, a.idTail, a.idLong, mo.nom AS nomMod, mo.idFourn, f.raison_sociale AS fourn,
    sc.idCat, c.nom AS cat, mo.idSCat, sc.nom AS SCat, co.nom AS couleur, t.nom AS taille, a.idLong AS longueur, tv.TVA AS txTVA
FROM Article a
JOIN Model mo ON mo.id = a.idMod
LEFT JOIN FournMag f ON f.id = mo.idFourn
LEFT JOIN SousCategorie sc ON sc.id = mo.idSCat
LEFT JOIN Categorie c ON c.id = sc.idCat
LEFT JOIN TVA tv ON tv.id = c.idTVA
LEFT JOIN Couleur co ON co.id = a.idCoul
LEFT JOIN Taille t ON t.id = a.idTail
GO
CREATE VIEW ModInfo AS
SELECT mo.id AS idMod, mo.nom AS nomMod, mo.idFourn, f.raison_sociale AS fourn, sc.idCat, c.nom AS cat, mo.idSCat, sc.nom AS SCat
FROM Model mo
LEFT JOIN FournMag f ON f.id = mo.idFourn
LEFT JOIN SousCategorie sc ON sc.id = mo.idSCat
LEFT JOIN Categorie c ON c.id = sc.idCat
GO

-- Catalogue and import mappings.
CREATE VIEW CTGammeCateg AS
SELECT cg.idCat AS id, cg.idGam, g.nom FROM Cat_Gam cg JOIN Gamme g ON g.id = cg.idGam
GO
CREATE VIEW CTGrilleCateg AS
SELECT cg.idCat AS id, cg.idGri, g.nom FROM Cat_Gri cg JOIN Grille g ON g.id = cg.idGri
GO
CREATE VIEW CTImportCat AS
SELECT c.id, i.pos, c.nom FROM ImportCat i JOIN Categorie c ON c.id = i.idCat
GO
CREATE VIEW CTImportSCat AS
SELECT s.id, s.idCat, i.posSCat, s.nom AS nomSCat, i.idCat_Imp FROM ImportSCat i JOIN SousCategorie s ON s.id = i.id
GO
CREATE VIEW CTImportGam AS
SELECT id, nom FROM Gamme
GO
CREATE VIEW CTImportGri AS
SELECT id, nom FROM Grille
GO
CREATE VIEW CTImportCoul AS
SELECT i.id, i.pos, i.idCat, c.nom FROM ImportCoul i JOIN Couleur c ON c.id = i.id
GO
CREATE VIEW CTImportTail AS
SELECT i.id, i.pos, i.idCat, t.nom FROM ImportTail i JOIN Taille t ON t.id = i.id
GO

-- Loyalty cards: fidelCarte every store's (search by number or name), fidelRech the user's stores
-- (filterMag); fidelRechPeriode: period.
CREATE VIEW fidelCarte AS
SELECT c.id, c.idMag, c.intitule, c.nom, c.prenom, c.adr, c.cp, c.ville, c.email, c.mobile, c.moisNaiss, c.anneeNaiss,
    c.dateCreation, d.dernierAchat, m.raison_sociale AS nomMag, c.totMontant AS montantTot, c.nbrArt AS nbrArtTot, c.nbrPass AS nbrPassTot
FROM CarteFidel c
LEFT JOIN FournMag m ON m.id = c.idMag
LEFT JOIN (SELECT idCarteFid, MAX(date) AS dernierAchat FROM CarteFidelDetail GROUP BY idCarteFid) d ON d.idCarteFid = c.id
GO
CREATE VIEW fidelRech AS
SELECT f.* FROM fidelCarte f JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = f.idMag
GO
CREATE VIEW fidelRechPeriode AS
SELECT f.*, p.montantPer, p.nbrArtPer, p.nbrPassPer
FROM fidelRech f
JOIN (SELECT d.idCarteFid, SUM(d.pVendu) AS montantPer, SUM(d.qte) AS nbrArtPer, COUNT(DISTINCT d.date) AS nbrPassPer
      FROM CarteFidelDetail d JOIN DateFilter df ON df.uid = USER_ID() AND d.date >= df.fromD AND d.date < df.toD
      GROUP BY d.idCarteFid) p ON p.idCarteFid = f.id
GO

-- Sellers' punches.
CREATE VIEW PointageVendeurs AS
SELECT p.id, p.idVendeur, p.evtMag, p.evtDate, p.evtType, p.evt, v.nom + ' ' + COALESCE(v.prenom, '') AS nomcomplet, m.raison_sociale AS nommag
FROM Pointage p
JOIN Vendeur v ON v.id = p.idVendeur
LEFT JOIN FournMag m ON m.id = p.evtMag
GO

-- Articles sold at the tills: period, stores; a sale is at its day and hour (heure hhmm, none: midnight).
CREATE VIEW CaisseArticlesVendus AS
SELECT s.idArt, s.idMag, m.raison_sociale AS nomMag, SUM(s.quantite) AS qte, COALESCE(MAX(st.quantite), 0) AS qteStock,
    a.idMod, a.nomMod AS Model, a.fourn, a.cat, a.SCat, a.couleur AS coul, a.taille, a.longueur AS long, SUM(s.quantite * s.prixAchat) AS PAT
FROM (SELECT *, DATEADD(minute, COALESCE(CAST(NULLIF(heure, '') AS int) / 100 * 60 + CAST(NULLIF(heure, '') AS int) % 100, 0), date) AS moment FROM StatVente) s
JOIN DateFilter df ON df.uid = USER_ID() AND s.moment >= df.fromD AND s.moment < df.toD
JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = s.idMag
JOIN ArtInfo a ON a.idArt = s.idArt
LEFT JOIN FournMag m ON m.id = s.idMag
LEFT JOIN StockMag st ON st.idArt = s.idArt AND st.idMag = s.idMag
GROUP BY s.idArt, s.idMag, m.raison_sociale, a.idMod, a.nomMod, a.fourn, a.cat, a.SCat, a.couleur, a.taille, a.longueur
GO

-- Delivery notes (BL): one row per note and VAT rate; a note without lines (atypical) has rate 0.
CREATE VIEW LivrTVA AS
SELECT l.id AS idLivr, l.remise, l.obs, l.totAtypique, COALESCE(a.txTVA, 0) AS txTVA,
    COALESCE(SUM(ll.quantite * ll.PA), 0) AS totPA, COALESCE(SUM(ll.quantite * ll.PV), 0) AS totPV,
    COALESCE(SUM(ll.quantite * ll.PAExp), 0) AS totPAExp, COALESCE(SUM(ll.quantite), 0) AS quantite
FROM Livraison l
LEFT JOIN LigneLivr ll ON ll.idLivr = l.id
LEFT JOIN ArtInfo a ON a.idArt = ll.idArt
GROUP BY l.id, l.remise, l.obs, l.totAtypique, a.txTVA
GO
CREATE VIEW ListBL AS
SELECT idLivr, txTVA, totPA AS montantHT, totPA * (1 - remise / 100) AS montantHTAvecRemise,
    totPA * txTVA / 100 AS montantTVA, quantite, obs, totAtypique
FROM LivrTVA
GO
CREATE VIEW ListBLClient AS
SELECT idLivr, txTVA, totPV AS montantHT, totPV * (1 - remise / 100) AS montantHTAvecRemise,
    totPV * txTVA / 100 AS montantTVA, quantite, obs, totAtypique
FROM LivrTVA
GO
-- An internal note is invoiced at its PA, what the destination is charged; PAExp stays the expediter's cost.
CREATE VIEW ListeBLInterne AS
SELECT idLivr, txTVA, totPA AS montantHT, totPA * txTVA / 100 AS montantTVA, quantite, obs, totAtypique
FROM LivrTVA
GO
-- A note with its totals and counterpart (idFourn: supplier, customer or destination store).
CREATE VIEW LivrInfo AS
SELECT l.id, l.type, l.idMag, l.idFourn, l.numero, l.dateLivr, l.pointe, l.idFact, l.totAtypique, l.remise, l.comRetro,
    f.raison_sociale AS nomFourn, f.type AS typeFourn, m.raison_sociale AS nomMag,
    t.quantite, t.totalPA, t.totalPV, t.totalPAExp
FROM Livraison l
LEFT JOIN FournMag f ON f.id = l.idFourn
LEFT JOIN FournMag m ON m.id = l.idMag
LEFT JOIN (SELECT idLivr, SUM(quantite) AS quantite, SUM(quantite * PA) AS totalPA, SUM(quantite * PV) AS totalPV,
           SUM(quantite * PAExp) AS totalPAExp FROM LigneLivr GROUP BY idLivr) t ON t.idLivr = l.id
GO
-- Customer notes (totalPA: what the customer pays, sale prices less the discount), internal notes: period.
CREATE VIEW RechLivClient AS
SELECT i.id, i.type, i.idFact, i.idFourn AS idClient, i.numero, i.dateLivr, i.nomFourn AS nomClient, COALESCE(i.quantite, 0) AS qte,
    COALESCE(i.totalPV * (1 - i.remise / 100), 0) AS totalPA, COALESCE(i.totalPAExp, 0) AS totalPAExpediteur
FROM LivrInfo i JOIN DateFilter df ON df.uid = USER_ID() AND i.dateLivr >= df.fromD AND i.dateLivr < df.toD
WHERE i.type IN (5, 6)
GO
CREATE VIEW RechLivInterne AS
SELECT i.id, i.idMag, i.idFourn AS idDest, i.idFact, i.pointe, i.type, i.numero, i.dateLivr, i.nomMag, i.nomFourn AS nomDest
FROM LivrInfo i JOIN DateFilter df ON df.uid = USER_ID() AND i.dateLivr >= df.fromD AND i.dateLivr < df.toD
GO

-- Invoices and credit notes (FactureAvoir), reached through their notes' idFact.
CREATE VIEW FactInfo AS
SELECT f.id, f.type, f.numero, f.dateFact, f.montant, f.montantht, f.ech, f.etat, f.qtt, b.idMag, b.idDest, b.totAtypique,
    d.raison_sociale AS nomDest, m.raison_sociale AS nomMag, b.quantite, b.totalPA, b.totalPAExp,
    (SELECT MIN(e.dateEch) FROM EchFact e WHERE e.idFact = f.id) AS echeance
FROM FactureAvoir f
JOIN (SELECT idFact, MIN(idMag) AS idMag, MIN(idFourn) AS idDest, SUM(totAtypique) AS totAtypique, SUM(quantite) AS quantite,
      SUM(totalPA) AS totalPA, SUM(totalPAExp) AS totalPAExp FROM LivrInfo WHERE idFact IS NOT NULL GROUP BY idFact) b ON b.idFact = f.id
LEFT JOIN FournMag d ON d.id = b.idDest
LEFT JOIN FournMag m ON m.id = b.idMag
GO
-- Supplier invoices: period on the invoice date (RechFacture) or on a due date (RechFactureEch).
CREATE VIEW RechFacture AS
SELECT i.id, i.numero, i.dateFact AS dateFacture, i.nomDest AS nomFourn, i.idDest AS idFourn, i.type, i.montant, i.totAtypique, i.echeance
FROM FactInfo i JOIN DateFilter df ON df.uid = USER_ID() AND i.dateFact >= df.fromD AND i.dateFact < df.toD
WHERE i.idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())
GO
CREATE VIEW RechFactureEch AS
SELECT i.id, i.numero, i.dateFact AS dateFacture, i.nomDest AS nomFourn, i.idDest AS idFourn, i.type, i.montant, i.totAtypique, i.echeance
FROM FactInfo i JOIN DateFilter df ON df.uid = USER_ID()
WHERE EXISTS (SELECT 1 FROM EchFact e WHERE e.idFact = i.id AND e.dateEch >= df.fromD AND e.dateEch < df.toD)
    AND i.idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())
GO
-- Customer invoices (lines) and free invoices (free lines): period.
CREATE VIEW RechFactureClient AS
SELECT i.id, i.numero, i.dateFact, i.idDest, i.nomDest, i.type, i.montant, i.montantht AS montantHT,
    COALESCE(i.totalPAExp, 0) AS totalPAExpediteur, COALESCE(i.quantite, 0) AS quantite, i.qtt, i.ech, i.etat
FROM FactInfo i JOIN DateFilter df ON df.uid = USER_ID() AND i.dateFact >= df.fromD AND i.dateFact < df.toD
WHERE i.type IN (4, 5) AND NOT EXISTS (SELECT 1 FROM Livraison l JOIN LigneLivrLibre ll ON ll.idLivr = l.id WHERE l.idFact = i.id)
GO
CREATE VIEW RechFactureClientLibre AS
SELECT i.id, i.numero, i.dateFact, i.idDest, i.nomDest, i.type, i.montant, i.montantht AS montantHT,
    CAST(0 AS money) AS totalPAExpediteur, q.quantite, i.qtt, i.ech, i.etat
FROM FactInfo i JOIN DateFilter df ON df.uid = USER_ID() AND i.dateFact >= df.fromD AND i.dateFact < df.toD
JOIN (SELECT l.idFact, SUM(ll.qte) AS quantite FROM Livraison l JOIN LigneLivrLibre ll ON ll.idLivr = l.id GROUP BY l.idFact) q ON q.idFact = i.id
WHERE i.type IN (4, 5)
GO
-- Internal invoices: period. A stock exit or creation (idMag = idDest) has no expediter's price: NULL, so that its PA is the cost.
CREATE VIEW RechFactureInterne AS
SELECT i.id, i.numero, i.dateFact, i.type, i.idMag, i.idDest, i.nomMag, i.nomDest, i.montant, i.montantht AS montantHT,
    CASE WHEN i.idMag = i.idDest THEN NULL ELSE i.totalPAExp END AS totalPAExpediteur, COALESCE(i.totalPA, 0) AS totalDernierPA, COALESCE(i.quantite, 0) AS quantite, i.ech
FROM FactInfo i JOIN DateFilter df ON df.uid = USER_ID() AND i.dateFact >= df.fromD AND i.dateFact < df.toD
GO
CREATE VIEW ConsultEcheance AS
SELECT e.id, e.idFact, e.dateEch, e.montant, i.type, i.idMag, i.numero, i.nomDest AS nomFourn
FROM EchFact e JOIN FactInfo i ON i.id = e.idFact
WHERE i.idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())
GO
-- One invoice's notes, models, articles and free lines (customer notes, types 5 to 7, at sale prices).
CREATE VIEW DetailFactureBL AS
SELECT l.idFact, l.id AS idBL, l.numero, l.dateLivr, (SELECT SUM(ll.quantite * CASE WHEN l.type IN (5, 6, 7) THEN ll.PV ELSE ll.PA END) FROM LigneLivr ll WHERE ll.idLivr = l.id) AS montant, l.totAtypique
FROM Livraison l WHERE l.idFact IS NOT NULL
GO
CREATE VIEW DetailFactureArt AS
SELECT l.idFact, l.id AS idLivr, l.numero, ll.idArt, a.idMod, a.fourn AS nomFourn, a.cat AS nomCat, a.SCat AS nomScat, a.nomMod,
    a.couleur, a.taille, a.longueur, ll.quantite AS qte, CASE WHEN l.type IN (5, 6, 7) THEN ll.PV ELSE ll.PA END AS prixAchat
FROM Livraison l JOIN LigneLivr ll ON ll.idLivr = l.id JOIN ArtInfo a ON a.idArt = ll.idArt
WHERE l.idFact IS NOT NULL
GO
CREATE VIEW DetailFactureModelBL AS
SELECT idFact, idLivr, numero, idMod, nomFourn, nomCat, nomScat, nomMod, SUM(qte) AS qte, prixAchat
FROM DetailFactureArt GROUP BY idFact, idLivr, numero, idMod, nomFourn, nomCat, nomScat, nomMod, prixAchat
GO
CREATE VIEW DetailFactureModel AS
SELECT idFact, MIN(idLivr) AS idLivr, MIN(numero) AS numero, idMod, nomFourn, nomCat, nomScat, nomMod, SUM(qte) AS qte, prixAchat
FROM DetailFactureArt GROUP BY idFact, idMod, nomFourn, nomCat, nomScat, nomMod, prixAchat
GO
CREATE VIEW DetailFactureLibre AS
SELECT l.idFact, ll.libelle, ll.qte AS quantite, ll.prix, f.montantht, f.remise, f.escompte, f.taxePara AS taxepara,
    f.transportHT AS transportht, f.transportTVA AS transporttva, f.tvaFixe
FROM LigneLivrLibre ll JOIN Livraison l ON l.id = ll.idLivr JOIN FactureAvoir f ON f.id = l.idFact
GO

-- Orders (Commande): idFourn is the supplier, or the customer of a customer order.
CREATE VIEW ComInfo AS
SELECT c.id, c.numero, c.idFourn, c.idMag, c.dateCom, c.dateLiv, f.raison_sociale AS nomFourn, f.type AS typeFourn,
    COALESCE(SUM(lc.quantiteCom), 0) AS qteCom, COALESCE(SUM(lc.quantiteRest), 0) AS qteRest,
    COALESCE(SUM(lc.quantiteCom * lc.prixVente), 0) AS Tot_com, COALESCE(SUM(lc.quantiteRest * lc.prixVente), 0) AS Tot_rest,
    COALESCE(SUM(lc.quantiteCom * lc.prixAchatExpediteur), 0) AS tot_PAExp
FROM Commande c LEFT JOIN FournMag f ON f.id = c.idFourn LEFT JOIN LigneCom lc ON lc.idCom = c.id
GROUP BY c.id, c.numero, c.idFourn, c.idMag, c.dateCom, c.dateLiv, f.raison_sociale, f.type
GO
-- Customer orders, all or still to deliver (Livrable), by order date or by delivery date (L): period.
CREATE VIEW RechComClient AS
SELECT i.id, i.numero, i.idFourn AS idClient, i.nomFourn AS nomClient, i.dateCom, i.dateLiv, i.qteCom, i.qteRest, i.Tot_com, i.Tot_rest, i.tot_PAExp
FROM ComInfo i JOIN DateFilter df ON df.uid = USER_ID() AND i.dateCom >= df.fromD AND i.dateCom < df.toD
WHERE i.typeFourn = 3
GO
CREATE VIEW RechComLivrableClient AS
SELECT * FROM RechComClient WHERE qteRest > 0
GO
CREATE VIEW RechComLClient AS
SELECT i.id, i.numero, i.idFourn AS idClient, i.nomFourn AS nomClient, i.dateCom, i.dateLiv, i.qteCom, i.qteRest, i.Tot_com, i.Tot_rest, i.tot_PAExp
FROM ComInfo i JOIN DateFilter df ON df.uid = USER_ID() AND i.dateLiv >= df.fromD AND i.dateLiv < df.toD
WHERE i.typeFourn = 3
GO
CREATE VIEW RechComLLivrableClient AS
SELECT * FROM RechComLClient WHERE qteRest > 0
GO
-- Order lines: to suppliers and stores (idMag = ordering store, idExp = supplier) and to customers
-- (GC: idMag = customer, idExp = shipping store).
CREATE VIEW LigneComInfo AS
SELECT lc.id AS idLigne, lc.idCom, lc.idArt, c.idMag, c.idFourn, c.numero, c.dateCom, c.dateLiv, f.type AS typeFourn,
    f.raison_sociale AS nomFourn, m.raison_sociale AS nomMag, a.idMod, a.nomMod, a.idFourn AS idFournMod, a.fourn, a.idCat, a.cat, a.idSCat, a.SCat,
    a.idCoul, a.couleur, a.idTail, a.taille, a.idLong, a.longueur, COALESCE(lc.quantiteCom, 0) AS qteCom, COALESCE(lc.quantiteRest, 0) AS qteRest,
    COALESCE(lc.prixAchat, 0) AS prixAchat, COALESCE(lc.quantiteCom * lc.prixAchat, 0) AS PACom, COALESCE(lc.quantiteRest * lc.prixAchat, 0) AS PARest
FROM LigneCom lc JOIN Commande c ON c.id = lc.idCom JOIN ArtInfo a ON a.idArt = lc.idArt
LEFT JOIN FournMag f ON f.id = c.idFourn LEFT JOIN FournMag m ON m.id = c.idMag
GO
CREATE VIEW RechStockCom AS
SELECT idLigne, idCom, idArt, idMag, nomMag, idFourn, nomFourn, idMod, nomMod, idCat, cat, idSCat, SCat, idCoul, couleur AS nomCoul,
    (SELECT type FROM FournMag WHERE id = idMag) AS type, numero, dateCom, dateLiv, qteCom, qteRest, PACom, idFourn AS idExp
FROM LigneComInfo WHERE typeFourn IN (1, 2) AND idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())
GO
CREATE VIEW RechStockComGC AS
SELECT idLigne, idCom, idArt, idFourn AS idMag, nomFourn AS nomMag, idFournMod AS idFourn, fourn AS nomFourn, idMod, nomMod, idCat, cat, idSCat, SCat,
    idCoul, couleur AS nomCoul, typeFourn AS type, numero, dateCom, dateLiv, qteCom, qteRest, PACom, idMag AS idExp
FROM LigneComInfo WHERE typeFourn NOT IN (1, 2)
GO
CREATE VIEW RepartStockComFournMag AS
SELECT idLigne, idFourn, nomFourn, idMag, nomMag, idMod, idCat, idSCat, qteCom, qteRest, PACom, PARest, dateCom, dateLiv, idFourn AS idExp
FROM LigneComInfo WHERE typeFourn IN (1, 2) AND idMag IN (SELECT id FROM filterMag WHERE uid = USER_ID())
GO
CREATE VIEW RepartStockComGC AS
SELECT idLigne, idFourn AS idMag, nomFourn AS nomMag, idFournMod AS idFourn, idMod, idCat, idSCat, qteCom, qteRest, PACom, PARest, dateCom, dateLiv, idMag AS idExp
FROM LigneComInfo WHERE typeFourn NOT IN (1, 2)
GO
-- One model's order lines by colour, size and length; Liv: the delivered quantity as qte.
CREATE VIEW ZoomLigneStockCom AS
SELECT idLigne, idCom, idArt, idMod, idCoul, couleur, idTail, taille, idLong, longueur, idMag, nomMag, idFourn AS idExp,
    numero, dateCom, dateLiv, qteCom, qteRest, qteRest AS qte, prixAchat
FROM LigneComInfo WHERE typeFourn IN (1, 2)
GO
CREATE VIEW ZoomLigneStockComLiv AS
SELECT idLigne, idCom, idArt, idMod, idCoul, couleur, idTail, taille, idLong, longueur, idMag, nomMag, idFourn AS idExp,
    numero, dateCom, dateLiv, qteCom, qteRest, qteCom - qteRest AS qte, prixAchat
FROM LigneComInfo WHERE typeFourn IN (1, 2)
GO
CREATE VIEW ZoomLigneStockComGC AS
SELECT idLigne, idCom, idArt, idMod, idCoul, couleur, idTail, taille, idLong, longueur, idFourn AS idMag, nomFourn AS nomMag, idMag AS idExp,
    numero, dateCom, dateLiv, qteCom, qteRest, qteRest AS qte, prixAchat
FROM LigneComInfo WHERE typeFourn NOT IN (1, 2)
GO
CREATE VIEW ZoomLigneStockComLivGC AS
SELECT idLigne, idCom, idArt, idMod, idCoul, couleur, idTail, taille, idLong, longueur, idFourn AS idMag, nomFourn AS nomMag, idMag AS idExp,
    numero, dateCom, dateLiv, qteCom, qteRest, qteCom - qteRest AS qte, prixAchat
FROM LigneComInfo WHERE typeFourn NOT IN (1, 2)
GO

-- Stock thresholds (StockMag.alarm1..3) with the quantities still on supplier and internal orders (period on the delivery date);
-- searches: stores; pa: the stock value.
CREATE VIEW RechSeuilCom2 AS
SELECT lc.idArt, c.idMag, a.idFourn, a.idCat, a.idSCat, a.idMod, SUM(lc.quantiteRest) AS qteRest
FROM LigneCom lc JOIN Commande c ON c.id = lc.idCom JOIN ArtInfo a ON a.idArt = lc.idArt
JOIN DateFilter df ON df.uid = USER_ID() AND c.dateLiv >= df.fromD AND c.dateLiv < df.toD
JOIN FournMag f ON f.id = c.idFourn WHERE f.type IN (1, 2)
GROUP BY lc.idArt, c.idMag, a.idFourn, a.idCat, a.idSCat, a.idMod
GO
CREATE VIEW ZoomSeuil AS
SELECT a.idMod, s.idArt, s.idMag, a.idCoul, a.couleur, a.idTail, a.taille, a.idLong, a.longueur, s.quantite AS qtt,
    COALESCE(r.qteRest, 0) AS qttCom, s.alarm1, s.alarm2, s.alarm3
FROM StockMag s JOIN ArtInfo a ON a.idArt = s.idArt
LEFT JOIN RechSeuilCom2 r ON r.idArt = s.idArt AND r.idMag = s.idMag
GO
CREATE VIEW RechSeuil2 AS
SELECT s.idArt, s.idMag, m.raison_sociale AS nomMag, a.idFourn, a.fourn, a.idCat, a.cat, a.idSCat, a.SCat, a.idMod, a.nomMod,
    a.couleur, a.taille, a.longueur, s.prixAchatMoy AS pam, s.quantite AS Qtt, s.alarm1, s.alarm2, s.alarm3
FROM StockMag s JOIN ArtInfo a ON a.idArt = s.idArt LEFT JOIN FournMag m ON m.id = s.idMag
JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = s.idMag
GO
CREATE VIEW RechSeuilSaisie AS
SELECT a.idMod, s.idMag, m.raison_sociale AS nomMag, a.idFourn, a.fourn, a.idCat, a.cat, a.idSCat, a.SCat, a.nomMod,
    SUM(s.quantite * s.prixAchatMoy) AS pa, SUM(s.quantite) AS Qtt, MAX(s.alarm1) AS Alarme1, MAX(s.alarm2) AS Alarme2, MAX(s.alarm3) AS Alarme3
FROM StockMag s JOIN ArtInfo a ON a.idArt = s.idArt LEFT JOIN FournMag m ON m.id = s.idMag
JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = s.idMag
GROUP BY a.idMod, s.idMag, m.raison_sociale, a.idFourn, a.fourn, a.idCat, a.cat, a.idSCat, a.SCat, a.nomMod
GO

-- An article's history: purchases and customer sales (delivery notes), tills (StatVente), inventory
-- variances, deferred sales, at the user's stores (filterMag) with the store's name. The model views
-- hold the same rows, filtered on idMod.
-- Notes from a supplier or a store (HistAchatArt) with the stock move AddStockFromBL makes: supplier
-- return (2) and internal note (3) out of idMag, the other types in; an internal note to another store
-- also comes into that store (idFourn). Customer notes (HistVenteArt, read as sales): a return (6) is
-- negative. HistTicketArt leaves out a customer note's sales (idLivr), already in HistVenteArt.
CREATE VIEW HistAchatArt AS
SELECT ll.idArt, a.idMod, l.dateLivr AS date, m.raison_sociale, CASE WHEN l.type IN (2, 3) THEN -ll.quantite ELSE ll.quantite END AS quantite, l.type
FROM LigneLivr ll JOIN Livraison l ON l.id = ll.idLivr JOIN Article a ON a.id = ll.idArt JOIN FournMag f ON f.id = l.idFourn
JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = l.idMag LEFT JOIN FournMag m ON m.id = l.idMag
WHERE f.type IN (1, 2)
UNION ALL
SELECT ll.idArt, a.idMod, l.dateLivr, m.raison_sociale, ll.quantite, l.type
FROM LigneLivr ll JOIN Livraison l ON l.id = ll.idLivr JOIN Article a ON a.id = ll.idArt
JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = l.idFourn LEFT JOIN FournMag m ON m.id = l.idFourn
WHERE l.type = 3 AND l.idFourn <> l.idMag
GO
CREATE VIEW HistVenteArt AS
SELECT ll.idArt, a.idMod, l.dateLivr AS date, m.raison_sociale, CASE WHEN l.type = 6 THEN -ll.quantite ELSE ll.quantite END AS quantite, l.type
FROM LigneLivr ll JOIN Livraison l ON l.id = ll.idLivr JOIN Article a ON a.id = ll.idArt JOIN FournMag f ON f.id = l.idFourn
JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = l.idMag LEFT JOIN FournMag m ON m.id = l.idMag
WHERE f.type NOT IN (1, 2)
GO
CREATE VIEW HistTicketArt AS
SELECT s.idArt, s.idMod, s.date, m.raison_sociale, s.quantite, CAST(NULL AS int) AS type
FROM StatVente s JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = s.idMag LEFT JOIN FournMag m ON m.id = s.idMag
WHERE s.idLivr IS NULL
GO
CREATE VIEW HistAchatMod AS SELECT * FROM HistAchatArt
GO
CREATE VIEW HistVenteMod AS SELECT * FROM HistVenteArt
GO
CREATE VIEW HistTicketMod AS SELECT * FROM HistTicketArt
GO
CREATE VIEW HistInventArt AS
SELECT d.idArt, a.idMod, CAST(CAST(i.dateOp AS date) AS datetime) AS date, m.raison_sociale, -d.ecart AS quantite, CAST(NULL AS int) AS type
FROM InventLogDetail d JOIN InventLog i ON i.id = d.idLog JOIN Article a ON a.id = d.idArt LEFT JOIN FournMag m ON m.id = i.idMag
JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = i.idMag
GO
CREATE VIEW HistVentesDiffArt AS
SELECT v.idArt, a.idMod, v.date, m.raison_sociale, v.quantite, CAST(NULL AS int) AS type
FROM VenteDiffDetail v JOIN Article a ON a.id = v.idArt LEFT JOIN FournMag m ON m.id = v.idMag
JOIN filterMag fm ON fm.uid = USER_ID() AND fm.id = v.idMag
GO
CREATE VIEW HistInventMod AS SELECT * FROM HistInventArt
GO
CREATE VIEW HistVentesDiffMod AS SELECT * FROM HistVentesDiffArt
GO
-- One inventory log's variances.
CREATE VIEW RechInventLogDetail AS
SELECT i.id, i.dateOp, i.description, m.raison_sociale AS raison_Sociale, d.idArt, d.ecart
FROM InventLog i JOIN InventLogDetail d ON d.idLog = i.id LEFT JOIN FournMag m ON m.id = i.idMag
GO
-- slCaisse (024): each till session with its sales count (tickets without options 2, 4, 8) and its
-- payments by type over the tickets not cancelled (option 2); total = types 1, 2, 3 and 5.
CREATE VIEW CaisseTotaux AS
SELECT c.id AS idCaisse, c.idMag, m.raison_sociale AS nomMag, c.date, c.closed,
    COUNT(DISTINCT CASE WHEN t.optionTicket & 14 = 0 THEN t.id END) AS nbrVentes,
    SUM(CASE WHEN r.idTypeRegl = 1 THEN r.montant ELSE 0 END) AS especes,
    SUM(CASE WHEN r.idTypeRegl = 2 THEN r.montant ELSE 0 END) AS cheque,
    SUM(CASE WHEN r.idTypeRegl = 3 THEN r.montant ELSE 0 END) AS carte,
    SUM(CASE WHEN r.idTypeRegl = 4 THEN r.montant ELSE 0 END) AS avoir,
    SUM(CASE WHEN r.idTypeRegl = 5 THEN r.montant ELSE 0 END) AS chequeDiff,
    SUM(CASE WHEN r.idTypeRegl IN (1, 2, 3, 5) THEN r.montant ELSE 0 END) AS total
FROM Caisse c
LEFT JOIN FournMag m ON m.id = c.idMag
LEFT JOIN Ticket t ON t.idCaisse = c.id AND t.optionTicket & 2 = 0
LEFT JOIN TicketReglement r ON r.idTicket = t.id
GROUP BY c.id, c.idMag, m.raison_sociale, c.date, c.closed
GO

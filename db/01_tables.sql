-- Tables of the Detail database, with the reserved rows the code expects (id 0 = "DIVERS").
-- Stores, suppliers and customers share FournMag: type 1 = supplier, 2 = store (import writes 2).

CREATE TABLE Version (nom nvarchar(50) NOT NULL CONSTRAINT PK_Version PRIMARY KEY, valeur nvarchar(50) NULL)
GO
CREATE TABLE Poste (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Poste PRIMARY KEY,
    description nvarchar(50) NOT NULL,
    idMag int NULL,
    assigned bit NOT NULL CONSTRAINT DF_Poste_assigned DEFAULT 0,
    distant bit NOT NULL CONSTRAINT DF_Poste_distant DEFAULT 0,
    options int NOT NULL CONSTRAINT DF_Poste_options DEFAULT 0,
    version nvarchar(10) NULL,
    reqVersion nvarchar(10) NULL)
GO
CREATE TABLE magView (idPoste int NOT NULL, idMag int NOT NULL, CONSTRAINT PK_magView PRIMARY KEY (idPoste, idMag))
GO
CREATE TABLE filterMag (uid int NOT NULL, id int NOT NULL, CONSTRAINT PK_filterMag PRIMARY KEY (uid, id))
GO
CREATE TABLE DateFilter (uid int NOT NULL CONSTRAINT PK_DateFilter PRIMARY KEY, fromD datetime NULL, toD datetime NULL)
GO
CREATE TABLE Access (level int NOT NULL CONSTRAINT PK_Access PRIMARY KEY, password nvarchar(8) NULL, rights int NOT NULL CONSTRAINT DF_Access_rights DEFAULT 0)
GO
CREATE TABLE Message (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Message PRIMARY KEY,
    dateMsg datetime NOT NULL CONSTRAINT DF_Message_dateMsg DEFAULT GETDATE(),
    idPosteDest int NOT NULL,
    idPosteSend int NOT NULL,
    idPrevMessage int NULL,
    title nvarchar(100) NULL,
    message nvarchar(max) NULL,
    lu bit NOT NULL CONSTRAINT DF_Message_lu DEFAULT 0,
    type int NOT NULL CONSTRAINT DF_Message_type DEFAULT 0)
GO
CREATE TABLE MailDest (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_MailDest PRIMARY KEY,
    nom nvarchar(50) NOT NULL CONSTRAINT IX_MailDest UNIQUE,
    email nvarchar(100) NULL)
GO

CREATE TABLE FournMag (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_FournMag PRIMARY KEY,
    type int NOT NULL CONSTRAINT DF_FournMag_type DEFAULT 0,
    raison_sociale nvarchar(50) NOT NULL CONSTRAINT IX_FournMag UNIQUE,
    pos int NULL,
    initiales nvarchar(10) NULL,
    societe nvarchar(50) NULL,
    responsable nvarchar(50) NULL,
    adresse nvarchar(50) NULL,
    adresse2 nvarchar(50) NULL,
    code_postal nvarchar(10) NULL,
    ville nvarchar(50) NULL,
    pays nvarchar(50) NULL,
    idPays int NULL,
    livrAdresse nvarchar(50) NULL,
    livrAdresse2 nvarchar(50) NULL,
    livrCodePostal nvarchar(10) NULL,
    livrVille nvarchar(50) NULL,
    livrPays nvarchar(50) NULL,
    telephone1 nvarchar(20) NULL,
    telephone2 nvarchar(20) NULL,
    telecopie nvarchar(20) NULL,
    email nvarchar(100) NULL,
    siret nvarchar(20) NULL,
    codeAPE nvarchar(10) NULL,
    codeTVA nvarchar(20) NULL,
    capital nvarchar(20) NULL,
    banque nvarchar(50) NULL,
    guichet nvarchar(10) NULL,
    compte nvarchar(20) NULL,
    rib int NULL,
    numero_client nvarchar(20) NULL,
    numClient nvarchar(20) NULL,
    observations nvarchar(500) NULL,
    marge float NULL CONSTRAINT DF_FournMag_marge DEFAULT 0,
    remise float NULL CONSTRAINT DF_FournMag_remise DEFAULT 0,
    taxe_parafiscale float NULL CONSTRAINT DF_FournMag_taxe DEFAULT 0,
    formule_arrondi int NULL CONSTRAINT DF_FournMag_formule DEFAULT 0,
    type_arrondi int NULL CONSTRAINT DF_FournMag_typeArr DEFAULT 0,
    unite_arrondi int NULL CONSTRAINT DF_FournMag_unite DEFAULT 0,
    transfertOpt nvarchar(20) NULL,
    codeRevente int NULL CONSTRAINT DF_FournMag_codeRevente DEFAULT 0,
    modeRegl nvarchar(50) NULL,
    typeTVA int NULL CONSTRAINT DF_FournMag_typeTVA DEFAULT 0,
    pEscompte float NULL CONSTRAINT DF_FournMag_pEscompte DEFAULT 0,
    encours float NULL CONSTRAINT DF_FournMag_encours DEFAULT 0,
    devise nvarchar(10) NULL,
    idAgent int NULL,
    transportMontant money NULL CONSTRAINT DF_FournMag_trMontant DEFAULT 0,
    transportPTotal money NULL CONSTRAINT DF_FournMag_trPTotal DEFAULT 0,
    transportMontantPiece money NULL CONSTRAINT DF_FournMag_trPiece DEFAULT 0,
    transportTVA float NULL CONSTRAINT DF_FournMag_trTVA DEFAULT 0)
GO
SET IDENTITY_INSERT FournMag ON
INSERT INTO FournMag (id, type, raison_sociale) VALUES (0, 1, 'DIVERS')
SET IDENTITY_INSERT FournMag OFF
GO
CREATE TABLE Agent (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Agent PRIMARY KEY, nom nvarchar(50) NOT NULL, idClient int NULL)
GO
CREATE TABLE Pays (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Pays PRIMARY KEY, nom nvarchar(50) NOT NULL, libelle nvarchar(50) NULL)
GO
CREATE TABLE ModeReglClient (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_ModeReglClient PRIMARY KEY, nom nvarchar(50) NOT NULL)
GO
CREATE TABLE Vendeur (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Vendeur PRIMARY KEY,
    nom nvarchar(50) NOT NULL,
    prenom nvarchar(50) NULL,
    initiale nvarchar(10) NULL,
    idMag int NOT NULL CONSTRAINT DF_Vendeur_idMag DEFAULT 0,
    actif bit NOT NULL CONSTRAINT DF_Vendeur_actif DEFAULT 1)
GO
SET IDENTITY_INSERT Vendeur ON
INSERT INTO Vendeur (id, nom, prenom, initiale, idMag, actif) VALUES (0, 'DIVERS', '', '', 0, 1)
SET IDENTITY_INSERT Vendeur OFF
GO
CREATE TABLE Pointage (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Pointage PRIMARY KEY,
    idVendeur int NOT NULL,
    evtType int NOT NULL,
    evtDate datetime NOT NULL,
    evtMag int NOT NULL,
    evt nvarchar(255) NULL)
GO

CREATE TABLE TVA (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_TVA PRIMARY KEY, TVA decimal(5,2) NOT NULL)
GO
INSERT INTO TVA (TVA) VALUES (20)
INSERT INTO TVA (TVA) VALUES (10)
INSERT INTO TVA (TVA) VALUES (5.5)
INSERT INTO TVA (TVA) VALUES (2.1)
INSERT INTO TVA (TVA) VALUES (8.5)
GO
CREATE TABLE TypeRemise (
    id int NOT NULL CONSTRAINT PK_TypeRemise PRIMARY KEY,
    nom nvarchar(50) NOT NULL CONSTRAINT IX_TypeRemise UNIQUE,
    visible bit NOT NULL CONSTRAINT DF_TypeRemise_visible DEFAULT 1)
GO
INSERT INTO TypeRemise (id, nom, visible) VALUES (0, 'DIVERS', 0)
GO
CREATE TABLE Devises (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Devises PRIMARY KEY, nom nvarchar(10) NOT NULL, taux float NOT NULL)
GO
CREATE TABLE OptPrixRevente (id int NOT NULL CONSTRAINT PK_OptPrixRevente PRIMARY KEY)
GO

CREATE TABLE Categorie (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Categorie PRIMARY KEY,
    nom nvarchar(50) NOT NULL,
    idTVA int NOT NULL CONSTRAINT DF_Categorie_idTVA DEFAULT 1)
GO
SET IDENTITY_INSERT Categorie ON
INSERT INTO Categorie (id, nom, idTVA) VALUES (0, 'DIVERS', 1)
SET IDENTITY_INSERT Categorie OFF
GO
CREATE TABLE SousCategorie (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_SousCategorie PRIMARY KEY, nom nvarchar(50) NOT NULL, idCat int NOT NULL)
GO
SET IDENTITY_INSERT SousCategorie ON
INSERT INTO SousCategorie (id, nom, idCat) VALUES (0, 'DIVERS', 0)
SET IDENTITY_INSERT SousCategorie OFF
GO
CREATE TABLE Gamme (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Gamme PRIMARY KEY, nom nvarchar(50) NOT NULL)
GO
SET IDENTITY_INSERT Gamme ON
INSERT INTO Gamme (id, nom) VALUES (0, 'DIVERS')
SET IDENTITY_INSERT Gamme OFF
GO
CREATE TABLE Grille (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Grille PRIMARY KEY, nom nvarchar(50) NOT NULL)
GO
SET IDENTITY_INSERT Grille ON
INSERT INTO Grille (id, nom) VALUES (0, 'DIVERS')
SET IDENTITY_INSERT Grille OFF
GO
CREATE TABLE Couleur (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Couleur PRIMARY KEY, nom nvarchar(50) NOT NULL)
GO
SET IDENTITY_INSERT Couleur ON
INSERT INTO Couleur (id, nom) VALUES (0, 'DIVERS')
SET IDENTITY_INSERT Couleur OFF
GO
CREATE TABLE Taille (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Taille PRIMARY KEY, nom nvarchar(50) NOT NULL)
GO
SET IDENTITY_INSERT Taille ON
INSERT INTO Taille (id, nom) VALUES (0, 'DIVERS')
SET IDENTITY_INSERT Taille OFF
GO
CREATE TABLE Critere (id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Critere PRIMARY KEY, nom nvarchar(50) NOT NULL)
GO
SET IDENTITY_INSERT Critere ON
INSERT INTO Critere (id, nom) VALUES (0, 'DIVERS')
SET IDENTITY_INSERT Critere OFF
GO
CREATE TABLE Gri_Tail (idGri int NOT NULL, idTail int NOT NULL, rang int NULL CONSTRAINT DF_Gri_Tail_rang DEFAULT 0, CONSTRAINT PK_Gri_Tail PRIMARY KEY (idGri, idTail))
GO
INSERT INTO Gri_Tail (idGri, idTail, rang) VALUES (0, 0, 0)
GO
CREATE TABLE gam_coul (idGam int NOT NULL, idCoul int NOT NULL, CONSTRAINT PK_gam_coul PRIMARY KEY (idGam, idCoul))
GO
CREATE TABLE Cat_Gri (idCat int NOT NULL, idGri int NOT NULL, CONSTRAINT PK_Cat_Gri PRIMARY KEY (idCat, idGri),
    CONSTRAINT FK_Cat_Gri_Categorie FOREIGN KEY (idCat) REFERENCES Categorie (id) ON DELETE CASCADE)
GO
CREATE TABLE Cat_Gam (idCat int NOT NULL, idGam int NOT NULL, CONSTRAINT PK_Cat_Gam PRIMARY KEY (idCat, idGam),
    CONSTRAINT FK_Cat_Gam_Categorie FOREIGN KEY (idCat) REFERENCES Categorie (id) ON DELETE CASCADE)
GO
CREATE TABLE Model (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Model PRIMARY KEY,
    nom nvarchar(50) NOT NULL,
    idSCat int NOT NULL CONSTRAINT DF_Model_idSCat DEFAULT 0,
    idFourn int NOT NULL CONSTRAINT DF_Model_idFourn DEFAULT 0,
    idGri1 int NOT NULL CONSTRAINT DF_Model_idGri1 DEFAULT 0,
    visible bit NOT NULL CONSTRAINT DF_Model_visible DEFAULT 1,
    obs nvarchar(300) NULL)
GO
SET IDENTITY_INSERT Model ON
INSERT INTO Model (id, nom, idSCat, idFourn, idGri1, visible) VALUES (0, 'DIVERS', 0, 0, 0, 1)
SET IDENTITY_INSERT Model OFF
GO
CREATE TABLE Mod_Crit (idMod int NOT NULL, idCrit int NOT NULL, CONSTRAINT PK_Mod_Crit PRIMARY KEY (idMod, idCrit))
GO
CREATE TABLE Article (
    id bigint NOT NULL CONSTRAINT PK_Article PRIMARY KEY,
    idMod int NOT NULL,
    idCoul int NOT NULL CONSTRAINT DF_Article_idCoul DEFAULT 0,
    idTail int NOT NULL CONSTRAINT DF_Article_idTail DEFAULT 0,
    idLong int NOT NULL CONSTRAINT DF_Article_idLong DEFAULT 0)
GO
INSERT INTO Article (id, idMod, idCoul, idTail, idLong) VALUES (0, 0, 0, 0, 0)
GO
CREATE TABLE PrixRevente (
    idArt bigint NOT NULL CONSTRAINT PK_PrixRevente PRIMARY KEY,
    pr1 money NULL, pr2 money NULL, pr3 money NULL, pr4 money NULL, pr5 money NULL)
GO
CREATE TABLE StockMag (
    idArt bigint NOT NULL,
    idMag int NOT NULL,
    quantite int NOT NULL CONSTRAINT DF_StockMag_quantite DEFAULT 0,
    prixAchatMoy money NOT NULL CONSTRAINT DF_StockMag_pam DEFAULT 0,
    prixVente money NOT NULL CONSTRAINT DF_StockMag_pv DEFAULT 0,
    prixVenteSolde money NOT NULL CONSTRAINT DF_StockMag_pvs DEFAULT 0,
    alarm1 int NOT NULL CONSTRAINT DF_StockMag_alarm1 DEFAULT 0,
    alarm2 int NOT NULL CONSTRAINT DF_StockMag_alarm2 DEFAULT 0,
    alarm3 int NOT NULL CONSTRAINT DF_StockMag_alarm3 DEFAULT 0,
    CONSTRAINT PK_StockMag PRIMARY KEY (idArt, idMag))
GO
CREATE TABLE EtiqPrintQueue (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_EtiqPrintQueue PRIMARY KEY,
    idMag int NOT NULL,
    idArt bigint NOT NULL,
    quantite int NOT NULL CONSTRAINT DF_EtiqPrintQueue_qte DEFAULT 0,
    pa money NULL, pv money NULL, pvs money NULL)
GO

CREATE TABLE Caisse (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Caisse PRIMARY KEY,
    idMag int NOT NULL,
    date datetime NOT NULL,
    closed bit NOT NULL CONSTRAINT DF_Caisse_closed DEFAULT 0)
GO
CREATE TABLE Ticket (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Ticket PRIMARY KEY,
    idCaisse int NOT NULL,
    optionTicket int NOT NULL CONSTRAINT DF_Ticket_optionTicket DEFAULT 0)
GO
CREATE TABLE TicketReglement (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_TicketReglement PRIMARY KEY,
    idTicket int NOT NULL,
    idTypeRegl int NOT NULL,
    montant money NOT NULL CONSTRAINT DF_TicketReglement_montant DEFAULT 0)
GO
CREATE TABLE Objectif (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Objectif PRIMARY KEY,
    idMag int NOT NULL, date datetime NOT NULL, montant money NOT NULL CONSTRAINT DF_Objectif_montant DEFAULT 0)
GO
CREATE TABLE Depense (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Depense PRIMARY KEY,
    idMag int NOT NULL, date datetime NOT NULL, motif nvarchar(20) NULL, montant money NOT NULL CONSTRAINT DF_Depense_montant DEFAULT 0)
GO
-- idLivr: the customer note whose sales a row counts (AddStatVFromBL); none for tills and imports.
CREATE TABLE StatVente (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_StatVente PRIMARY KEY,
    idMag int NOT NULL, idArt bigint NOT NULL, idMod int NOT NULL, idCoul int NOT NULL, idTail int NOT NULL,
    idVend int NOT NULL CONSTRAINT DF_StatVente_idVend DEFAULT 0,
    date datetime NOT NULL, heure nvarchar(10) NULL,
    prixAchat money NOT NULL CONSTRAINT DF_StatVente_pa DEFAULT 0,
    prixVente money NOT NULL CONSTRAINT DF_StatVente_pv DEFAULT 0,
    quantite int NOT NULL CONSTRAINT DF_StatVente_qte DEFAULT 0,
    idLivr int NULL)
GO
CREATE TABLE StatAchat (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_StatAchat PRIMARY KEY,
    idMag int NOT NULL, idArt bigint NOT NULL, idMod int NOT NULL, idCoul int NOT NULL, idTail int NOT NULL,
    date datetime NOT NULL,
    prixAchat money NOT NULL CONSTRAINT DF_StatAchat_pa DEFAULT 0,
    prixVente money NOT NULL CONSTRAINT DF_StatAchat_pv DEFAULT 0,
    quantite int NOT NULL CONSTRAINT DF_StatAchat_qte DEFAULT 0)
GO
CREATE TABLE StatVendeur (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_StatVendeur PRIMARY KEY,
    idMag int NOT NULL, idVendeur int NOT NULL, date datetime NOT NULL,
    totVente money NOT NULL CONSTRAINT DF_StatVendeur_tot DEFAULT 0,
    remise money NOT NULL CONSTRAINT DF_StatVendeur_remise DEFAULT 0,
    nbrVente int NOT NULL CONSTRAINT DF_StatVendeur_nbrVente DEFAULT 0,
    nbrArticle int NOT NULL CONSTRAINT DF_StatVendeur_nbrArt DEFAULT 0,
    reelTotVente money NOT NULL CONSTRAINT DF_StatVendeur_reelTot DEFAULT 0,
    reelNbrVente int NOT NULL CONSTRAINT DF_StatVendeur_reelNbrV DEFAULT 0,
    reelNbrArticle int NOT NULL CONSTRAINT DF_StatVendeur_reelNbrA DEFAULT 0)
GO
CREATE TABLE StatMag (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_StatMag PRIMARY KEY,
    idMag int NOT NULL, date datetime NOT NULL,
    totVente money NOT NULL CONSTRAINT DF_StatMag_totVente DEFAULT 0,
    totAchat money NOT NULL CONSTRAINT DF_StatMag_totAchat DEFAULT 0,
    totremise money NOT NULL CONSTRAINT DF_StatMag_totremise DEFAULT 0,
    especes money NOT NULL CONSTRAINT DF_StatMag_especes DEFAULT 0,
    cheque money NOT NULL CONSTRAINT DF_StatMag_cheque DEFAULT 0,
    carte money NOT NULL CONSTRAINT DF_StatMag_carte DEFAULT 0,
    depense money NOT NULL CONSTRAINT DF_StatMag_depense DEFAULT 0,
    nbrVente int NOT NULL CONSTRAINT DF_StatMag_nbrVente DEFAULT 0,
    nbrArticle int NOT NULL CONSTRAINT DF_StatMag_nbrArticle DEFAULT 0,
    reelTotVente money NOT NULL CONSTRAINT DF_StatMag_reelTot DEFAULT 0,
    reelNbrVente int NOT NULL CONSTRAINT DF_StatMag_reelNbrV DEFAULT 0,
    reelNbrArticle int NOT NULL CONSTRAINT DF_StatMag_reelNbrA DEFAULT 0,
    totVenteHT money NOT NULL CONSTRAINT DF_StatMag_totVenteHT DEFAULT 0,
    nbrPassage int NOT NULL CONSTRAINT DF_StatMag_nbrPassage DEFAULT 0)
GO
CREATE TABLE [Log] (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Log PRIMARY KEY,
    idMag int NOT NULL,
    date datetime NOT NULL,
    nomLieu nvarchar(50) NULL,
    operation nvarchar(100) NULL,
    montant money NULL,
    quantite int NULL,
    idInterne int NULL,
    typeOp int NOT NULL CONSTRAINT DF_Log_typeOp DEFAULT 0)
GO
CREATE TABLE AvAc (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_AvAc PRIMARY KEY,
    idMag int NOT NULL, idArt bigint NOT NULL CONSTRAINT DF_AvAc_idArt DEFAULT 0,
    montant money NOT NULL CONSTRAINT DF_AvAc_montant DEFAULT 0, client nvarchar(50) NULL, dateAvAc datetime NULL)
GO
CREATE TABLE VenteDiffDetail (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_VenteDiffDetail PRIMARY KEY,
    idArt bigint NOT NULL)
GO
CREATE TABLE CarteFidel (
    id int NOT NULL CONSTRAINT PK_CarteFidel PRIMARY KEY,
    idMag int NOT NULL,
    intitule int NOT NULL CONSTRAINT DF_CarteFidel_intitule DEFAULT 0,
    nom nvarchar(20) NOT NULL,
    prenom nvarchar(20) NOT NULL CONSTRAINT DF_CarteFidel_prenom DEFAULT '',
    tel nvarchar(15) NULL,
    mobile nvarchar(15) NULL,
    email nvarchar(100) NULL,
    adr nvarchar(50) NULL,
    adr2 nvarchar(50) NULL,
    cp nvarchar(10) NULL,
    ville nvarchar(20) NULL,
    pays nvarchar(20) NULL,
    moisNaiss smallint NULL,
    anneeNaiss smallint NULL,
    dateCreation datetime NULL,
    obs nvarchar(500) NULL,
    nbrPass int NOT NULL CONSTRAINT DF_CarteFidel_nbrPass DEFAULT 0,
    nbrArt int NOT NULL CONSTRAINT DF_CarteFidel_nbrArt DEFAULT 0,
    totMontant money NOT NULL CONSTRAINT DF_CarteFidel_totMontant DEFAULT 0,
    CONSTRAINT IX_CarteFidel UNIQUE (nom, prenom))
GO
CREATE TABLE CarteFidelDetail (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_CarteFidelDetail PRIMARY KEY,
    idCarteFid int NOT NULL,
    idArt bigint NOT NULL CONSTRAINT DF_CarteFidelDetail_idArt DEFAULT 0,
    idMag int NOT NULL,
    date datetime NOT NULL,
    description nvarchar(100) NULL,
    qte int NOT NULL CONSTRAINT DF_CarteFidelDetail_qte DEFAULT 0,
    pVente money NOT NULL CONSTRAINT DF_CarteFidelDetail_pVente DEFAULT 0,
    pVendu money NOT NULL CONSTRAINT DF_CarteFidelDetail_pVendu DEFAULT 0,
    utilise bit NOT NULL CONSTRAINT DF_CarteFidelDetail_utilise DEFAULT 0)
GO

CREATE TABLE NumBons (type int NOT NULL, idSrc int NOT NULL, numero int NOT NULL CONSTRAINT DF_NumBons_numero DEFAULT 0, CONSTRAINT PK_NumBons PRIMARY KEY (type, idSrc))
GO
CREATE TABLE Commande (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Commande PRIMARY KEY,
    idFourn int NOT NULL,
    idMag int NOT NULL,
    numero nvarchar(20) NULL,
    dateCom datetime NULL,
    dateLiv datetime NULL,
    remise float NULL CONSTRAINT DF_Commande_remise DEFAULT 0,
    obs nvarchar(300) NULL,
    client nvarchar(50) NULL,
    etat int NULL CONSTRAINT DF_Commande_etat DEFAULT 0,
    comretro float NULL CONSTRAINT DF_Commande_comretro DEFAULT 0)
GO
CREATE TABLE LigneCom (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_LigneCom PRIMARY KEY,
    idCom int NOT NULL,
    idArt bigint NOT NULL CONSTRAINT FK_LigneCom_Article FOREIGN KEY REFERENCES Article (id),
    quantiteCom int NULL CONSTRAINT DF_LigneCom_qteCom DEFAULT 0,
    quantiteRest int NULL CONSTRAINT DF_LigneCom_qteRest DEFAULT 0,
    prixAchat money NULL CONSTRAINT DF_LigneCom_pa DEFAULT 0,
    prixVente money NULL CONSTRAINT DF_LigneCom_pv DEFAULT 0,
    prixAchatExpediteur money NULL CONSTRAINT DF_LigneCom_paExp DEFAULT 0)
GO
CREATE TABLE Livraison (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Livraison PRIMARY KEY,
    type int NOT NULL,
    idMag int NOT NULL,
    idFourn int NOT NULL,
    numero nvarchar(10) NULL,
    dateLivr datetime NULL,
    pointe bit NOT NULL CONSTRAINT DF_Livraison_pointe DEFAULT 0,
    idFact int NULL,
    totAtypique money NOT NULL CONSTRAINT DF_Livraison_totAtypique DEFAULT 0,
    remise float NOT NULL CONSTRAINT DF_Livraison_remise DEFAULT 0,
    comRetro float NOT NULL CONSTRAINT DF_Livraison_comRetro DEFAULT 0,
    obs nvarchar(300) NULL)
GO
CREATE TABLE LigneLivr (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_LigneLivr PRIMARY KEY,
    idLivr int NOT NULL,
    idArt bigint NOT NULL,
    quantite int NOT NULL CONSTRAINT DF_LigneLivr_quantite DEFAULT 0,
    PA money NOT NULL CONSTRAINT DF_LigneLivr_PA DEFAULT 0,
    PV money NOT NULL CONSTRAINT DF_LigneLivr_PV DEFAULT 0,
    PAExp money NOT NULL CONSTRAINT DF_LigneLivr_PAExp DEFAULT 0)
GO
CREATE TABLE LigneLivrLibre (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_LigneLivrLibre PRIMARY KEY,
    idLivr int NOT NULL,
    libelle nvarchar(50) NULL,
    qte int NOT NULL CONSTRAINT DF_LigneLivrLibre_qte DEFAULT 0,
    prix money NOT NULL CONSTRAINT DF_LigneLivrLibre_prix DEFAULT 0,
    PA money NOT NULL CONSTRAINT DF_LigneLivrLibre_PA DEFAULT 0)
GO
CREATE TABLE FactureAvoir (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_FactureAvoir PRIMARY KEY,
    type int NOT NULL,
    numero nvarchar(10) NULL,
    dateFact datetime NULL,
    montant money NOT NULL CONSTRAINT DF_FactureAvoir_montant DEFAULT 0,
    montantht money NOT NULL CONSTRAINT DF_FactureAvoir_montantht DEFAULT 0,
    ech int NOT NULL CONSTRAINT DF_FactureAvoir_ech DEFAULT 0,
    montanttva1 money NOT NULL CONSTRAINT DF_FactureAvoir_tva1 DEFAULT 0,
    montanttva2 money NOT NULL CONSTRAINT DF_FactureAvoir_tva2 DEFAULT 0,
    montanttva3 money NOT NULL CONSTRAINT DF_FactureAvoir_tva3 DEFAULT 0,
    montanttva4 money NOT NULL CONSTRAINT DF_FactureAvoir_tva4 DEFAULT 0,
    montanttva5 money NOT NULL CONSTRAINT DF_FactureAvoir_tva5 DEFAULT 0,
    remise float NOT NULL CONSTRAINT DF_FactureAvoir_remise DEFAULT 0,
    escompte float NOT NULL CONSTRAINT DF_FactureAvoir_escompte DEFAULT 0,
    taxePara money NOT NULL CONSTRAINT DF_FactureAvoir_taxePara DEFAULT 0,
    transportHT money NOT NULL CONSTRAINT DF_FactureAvoir_trHT DEFAULT 0,
    transportTVA money NOT NULL CONSTRAINT DF_FactureAvoir_trTVA DEFAULT 0,
    tvaFixe bit NOT NULL CONSTRAINT DF_FactureAvoir_tvaFixe DEFAULT 0,
    etat int NOT NULL CONSTRAINT DF_FactureAvoir_etat DEFAULT 0,
    qtt int NOT NULL CONSTRAINT DF_FactureAvoir_qtt DEFAULT 0)
GO
CREATE TABLE EchFact (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_EchFact PRIMARY KEY,
    idFact int NOT NULL,
    dateEch datetime NOT NULL,
    montant money NOT NULL CONSTRAINT DF_EchFact_montant DEFAULT 0)
GO

CREATE TABLE ImportLivr (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_ImportLivr PRIMARY KEY,
    fichier nvarchar(6) NOT NULL, pos int NOT NULL, idLivr int NOT NULL,
    bonClient bit NOT NULL CONSTRAINT DF_ImportLivr_bonClient DEFAULT 0)
GO
CREATE TABLE ImportFact (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_ImportFact PRIMARY KEY,
    fichier nvarchar(6) NOT NULL, idFact int NOT NULL,
    interne bit NOT NULL CONSTRAINT DF_ImportFact_interne DEFAULT 0,
    bonClient bit NOT NULL CONSTRAINT DF_ImportFact_bonClient DEFAULT 0)
GO
CREATE TABLE ImportMod (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_ImportMod PRIMARY KEY,
    keyMod nvarchar(50) NOT NULL, idMod int NOT NULL, champV nvarchar(50) NULL,
    lastNum float NULL CONSTRAINT DF_ImportMod_lastNum DEFAULT 0,
    newMod nvarchar(50) NULL)
GO
CREATE TABLE ImportCat (pos int NOT NULL CONSTRAINT PK_ImportCat PRIMARY KEY, idCat int NOT NULL)
GO
CREATE TABLE ImportSCat (id int NOT NULL CONSTRAINT PK_ImportSCat PRIMARY KEY, posSCat int NOT NULL, idCat_Imp int NOT NULL)
GO
CREATE TABLE ImportCoul (id int NOT NULL, pos int NOT NULL, idCat int NOT NULL, CONSTRAINT PK_ImportCoul PRIMARY KEY (pos, idCat))
GO
CREATE TABLE ImportTail (id int NOT NULL, pos int NOT NULL, idCat int NOT NULL, CONSTRAINT PK_ImportTail PRIMARY KEY (pos, idCat))
GO

-- Connection layer (slConnect.cTransferMgr): files queued by Admin's transfer window for a poste or
-- a store (idPoste -2 = every poste, -3 = every store), type = cTransferMgr.transferType.
CREATE TABLE FileTransfer (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_FileTransfer PRIMARY KEY,
    idPoste int NOT NULL,
    fichier nvarchar(255) NOT NULL,
    type int NOT NULL CONSTRAINT DF_FileTransfer_type DEFAULT 0)
GO

-- slCommun (011): global options (cGlobalOptions, one name/value row per option; PR<n> = resale
-- price formulas of cPrixReventeMgr) and the users' date shortcuts (cDateShortcutMgr).
CREATE TABLE GlobalOptions (nom nvarchar(50) NOT NULL CONSTRAINT PK_GlobalOptions PRIMARY KEY, valeur nvarchar(1000) NULL)
GO
CREATE TABLE DateShortcut (lettre nchar(1) NOT NULL CONSTRAINT PK_DateShortcut PRIMARY KEY, description nvarchar(100) NOT NULL, fromD datetime NOT NULL, toD datetime NOT NULL)
GO

-- slBons (023): the order a delivery note was copied from (CopyBCToBL), so that deleting the
-- note gives the order its remaining quantities back.
ALTER TABLE Livraison ADD idCom int NULL
GO

-- slEtiq (021): label page layouts (cEtiqPageManager, mm), label models (cEtiqManager: utilisation =
-- typeEtiqEnum, codeType = codeTypeEnum, data = the model's objects as XML, defaut = default model of
-- its use) and the loyalty-card print queue (opt = EtiqPrintOpt: 1 cards chosen, 2 new cards).
CREATE TABLE EtiqPage (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_EtiqPage PRIMARY KEY,
    nom nvarchar(50) NOT NULL,
    etiqWidth decimal(9,2) NOT NULL, etiqHeight decimal(9,2) NOT NULL,
    spaceWidth decimal(9,2) NOT NULL, spaceHeight decimal(9,2) NOT NULL,
    topSpace decimal(9,2) NOT NULL, leftSpace decimal(9,2) NOT NULL,
    nbCol smallint NOT NULL, nbRow smallint NOT NULL,
    usePrinter bit NOT NULL CONSTRAINT DF_EtiqPage_usePrinter DEFAULT 0,
    printerName nvarchar(255) NULL,
    separatePages bit NOT NULL CONSTRAINT DF_EtiqPage_separatePages DEFAULT 0)
GO
CREATE TABLE Etiquette (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Etiquette PRIMARY KEY,
    nom nvarchar(25) NOT NULL CONSTRAINT IX_Etiquette UNIQUE,
    utilisation int NOT NULL,
    idPage int NOT NULL,
    codeType int NOT NULL CONSTRAINT DF_Etiquette_codeType DEFAULT 0,
    code nvarchar(20) NULL,
    defaut bit NOT NULL CONSTRAINT DF_Etiquette_defaut DEFAULT 0,
    data nvarchar(max) NULL)
GO
CREATE TABLE FidelPrintQueue (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_FidelPrintQueue PRIMARY KEY,
    idFidel int NOT NULL,
    opt int NOT NULL)
GO

-- slCaisse (024): till ticket lines (idArt 0 = DIVERS), payment types of TicketReglement (1 espèces,
-- 2 chèque, 3 carte, 4 avoir/acompte, 5 chèque différé), deferred cheques' due dates, services
-- (alterations), special (non-stock) articles, the customer and price of a deferred sale and the
-- card name of a card payment (cGlobalOptions.CardList).
CREATE TABLE TicketLigne (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_TicketLigne PRIMARY KEY,
    idTicket int NOT NULL, idArt bigint NOT NULL CONSTRAINT DF_TicketLigne_idArt DEFAULT 0,
    idVendeur int NOT NULL CONSTRAINT DF_TicketLigne_idVendeur DEFAULT 0,
    quantite int NOT NULL CONSTRAINT DF_TicketLigne_quantite DEFAULT 1,
    prixVente money NOT NULL CONSTRAINT DF_TicketLigne_pv DEFAULT 0,
    prixAchat money NOT NULL CONSTRAINT DF_TicketLigne_pa DEFAULT 0,
    remise money NOT NULL CONSTRAINT DF_TicketLigne_remise DEFAULT 0)
GO
CREATE TABLE TypeReglement (id int NOT NULL CONSTRAINT PK_TypeReglement PRIMARY KEY, nom nvarchar(30) NOT NULL)
GO
INSERT INTO TypeReglement (id, nom) VALUES (1, 'Espèces')
INSERT INTO TypeReglement (id, nom) VALUES (2, 'Chèque')
INSERT INTO TypeReglement (id, nom) VALUES (3, 'Carte bancaire')
INSERT INTO TypeReglement (id, nom) VALUES (4, 'Avoir / acompte')
INSERT INTO TypeReglement (id, nom) VALUES (5, 'Chèque différé')
GO
CREATE TABLE ChequeDiff (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_ChequeDiff PRIMARY KEY,
    idMag int NOT NULL, dateEch datetime NOT NULL, nom nvarchar(50) NULL,
    montant money NOT NULL CONSTRAINT DF_ChequeDiff_montant DEFAULT 0)
GO
CREATE TABLE Service (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_Service PRIMARY KEY,
    idMag int NOT NULL, dateDepot datetime NOT NULL, dateRetrait datetime NULL,
    client nvarchar(50) NULL, description nvarchar(100) NULL,
    montant money NOT NULL CONSTRAINT DF_Service_montant DEFAULT 0)
GO
CREATE TABLE ArticleSpecial (
    id int IDENTITY(1,1) NOT NULL CONSTRAINT PK_ArticleSpecial PRIMARY KEY,
    nom nvarchar(50) NOT NULL, prix money NOT NULL CONSTRAINT DF_ArticleSpecial_prix DEFAULT 0,
    actif bit NOT NULL CONSTRAINT DF_ArticleSpecial_actif DEFAULT 1)
GO
ALTER TABLE VenteDiffDetail ADD client nvarchar(50) NULL, prixVente money NULL
GO
ALTER TABLE TicketReglement ADD carte nvarchar(20) NULL
GO
-- Accounting export (cOptCompta, slCommun): account number of each store and key ("ca", "esp", "ch", "di", a card name).
CREATE TABLE OptCompta (idMag int NOT NULL, cle nvarchar(20) NOT NULL, numCompte int NOT NULL, CONSTRAINT PK_OptCompta PRIMARY KEY (idMag, cle))
GO
-- Statistics (dtStat, 026): a till line may sell a special (out-of-stock) article, counted by frmStatArticlesSpeciaux.
ALTER TABLE TicketLigne ADD idArtSpecial int NULL
GO
-- Till states, written by the tills (outside this suite); DalroNex's iPhone publication reads them (GetCaissesStatus).
CREATE TABLE EtatCaisse (
    code_caisse nvarchar(20) NOT NULL, date_etat datetime NOT NULL,
    nombre_de_ticket_poste int NOT NULL DEFAULT 0, nombre_de_maj_restant int NOT NULL DEFAULT 0,
    nombre_de_tickets_pe_restant int NOT NULL DEFAULT 0, [nombre_de_synchro++] int NOT NULL DEFAULT 0,
    [nombre_de_synchro--] int NOT NULL DEFAULT 0, nombre_de_caisse_restant int NOT NULL DEFAULT 0,
    nombre_de_synchro_tablette int NOT NULL DEFAULT 0, [nombre_de_synchro_tablette--] int NOT NULL DEFAULT 0,
    nombre_de_mvt_n4d_passerelle_restant int NOT NULL DEFAULT 0)
GO
-- Imported tickets (010 cImportCaisse) keep their number at the till.
ALTER TABLE Ticket ADD numero int NULL
GO

-- The module's own database objects (T-SQL).

-- Gift cheques sold at the till (frmCaisse2.SaisieCadeau writes them, frmConsultCadeau lists them).
CREATE TABLE dbo.Zalrino_Cheque (
    id INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    dateAchat DATETIME NOT NULL,
    idVendeur INT NOT NULL,
    idMag INT NOT NULL,
    montant DECIMAL(19,2) NOT NULL,
    modeRegl INT NOT NULL)
GO
-- GPS objectives and margins of a store per month (mois = MMyyyy), per category and per supplier.
CREATE TABLE dbo.BRARERA_GPSCateg (
    idMag INT NOT NULL,
    mois CHAR(6) NOT NULL,
    idCat INT NOT NULL,
    obj DECIMAL(19,2) NULL,
    marge DECIMAL(19,2) NULL,
    PRIMARY KEY (idMag, mois, idCat))
GO
CREATE TABLE dbo.BRARERA_GPSFourn (
    idMag INT NOT NULL,
    mois CHAR(6) NOT NULL,
    idFourn INT NOT NULL,
    obj DECIMAL(19,2) NULL,
    marge DECIMAL(19,2) NULL,
    PRIMARY KEY (idMag, mois, idFourn))
GO
-- Stock of a store per category: value (quantity x average purchase price) and quantity, over the
-- models that carry one of the stock criteria chosen by the user (filterCrit).
CREATE PROCEDURE dbo.BRARERA_RepartStockCat @uid INT, @idMag INT
AS
SELECT sc.idCat, SUM(s.quantite * s.prixAchatMoy) AS Montant, SUM(s.quantite) AS Quantite
FROM dbo.StockMag s
INNER JOIN dbo.Article a ON s.idArt = a.id
INNER JOIN dbo.Model m ON a.idMod = m.id
INNER JOIN dbo.SousCategorie sc ON m.idSCat = sc.id
WHERE s.idMag = @idMag
  AND m.id IN (SELECT mc.idMod FROM dbo.Mod_Crit mc INNER JOIN dbo.filterCrit fc ON fc.idCrit = mc.idCrit WHERE fc.uid = @uid)
GROUP BY sc.idCat
GO
-- The same per supplier.
CREATE PROCEDURE dbo.BRARERA_RepartStockFourn @uid INT, @idMag INT
AS
SELECT m.idFourn, SUM(s.quantite * s.prixAchatMoy) AS Montant, SUM(s.quantite) AS Quantite
FROM dbo.StockMag s
INNER JOIN dbo.Article a ON s.idArt = a.id
INNER JOIN dbo.Model m ON a.idMod = m.id
WHERE s.idMag = @idMag
  AND m.id IN (SELECT mc.idMod FROM dbo.Mod_Crit mc INNER JOIN dbo.filterCrit fc ON fc.idCrit = mc.idCrit WHERE fc.uid = @uid)
GROUP BY m.idFourn
GO

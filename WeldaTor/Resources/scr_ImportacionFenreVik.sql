-- Merges the ERP invoices of <TABLATEMPORAL> into the gMaestra book (run by CLS_gMaestraDAL.InsertRegistrosFenreVik).
-- In scope: the documents of @RFC on the side @ORIGEN implies (receiver for PROVEEDOR and ACREEDOR, issuer for CLIENTE)
-- issued from @FHINICIO to @FHFIN ('yyyy-MM-dd'). New UUIDs are inserted with the book's next folios, known ones take
-- the ERP's data, and documents this origin imported before that the ERP no longer returns are removed (NUM_DOC negated).
-- Every document gets an observation row with its action, its grouping (the import origin) is kept, and the old data
-- of a changed or removed document go to the modified book. Accion and FHA_CAMBIO are written back to <TABLATEMPORAL>
-- (a removed document gets a row there). All of it commits or none; one row comes back, ErrorMessage = '' on success.
DECLARE @ErrorMessage NVARCHAR(4000)
DECLARE @ORIGENGM NVARCHAR(50)
DECLARE @INI DATETIME
DECLARE @FIN DATETIME
DECLARE @AHORA DATETIME
DECLARE @FOLIO INT
SET @ErrorMessage = ''
SET @AHORA = GETDATE()
SET @ORIGENGM = CASE WHEN @ORIGEN = 'CLIENTE' THEN 'Clientes' ELSE 'Proveedores' END
-- Text columns take the database's collation, not tempdb's, so they compare with the books' columns.
CREATE TABLE #DOCS (UUID NVARCHAR(100) COLLATE DATABASE_DEFAULT, Serie NVARCHAR(100) COLLATE DATABASE_DEFAULT,
    Folio NVARCHAR(100) COLLATE DATABASE_DEFAULT, TipoComprobante NVARCHAR(100) COLLATE DATABASE_DEFAULT, FechaFacturacion DATETIME, FechaTimbrado DATETIME,
    RFCEmisor NVARCHAR(50) COLLATE DATABASE_DEFAULT, RazonSocialEmisor NVARCHAR(1000) COLLATE DATABASE_DEFAULT,
    RFCReceptor NVARCHAR(50) COLLATE DATABASE_DEFAULT, RazonSocialReceptor NVARCHAR(1000) COLLATE DATABASE_DEFAULT, Total DECIMAL(18,2),
    RFCEmpresa NVARCHAR(50) COLLATE DATABASE_DEFAULT, NUM_DOC INT, Accion NVARCHAR(50) COLLATE DATABASE_DEFAULT, Cambio INT)
BEGIN TRY
    BEGIN TRANSACTION
    SET @INI = CONVERT(DATE, @FHINICIO)
    SET @FIN = DATEADD(DAY, 1, CONVERT(DATE, @FHFIN))
    -- One row per document in scope; a document sent under several empresa values counts once.
    INSERT INTO #DOCS (UUID, Serie, Folio, TipoComprobante, FechaFacturacion, FechaTimbrado, RFCEmisor, RazonSocialEmisor, RFCReceptor, RazonSocialReceptor, Total, RFCEmpresa, NUM_DOC, Accion, Cambio)
    SELECT T.documento, T.serie, T.folio, T.tipoComprobante, CONVERT(DATETIME, T.fechaEmision, 126), CONVERT(DATETIME, T.fechaTimbrado, 126), T.rfcEmisor, T.razonsocialEmisor,
        T.rfcReceptor, T.razonsocialReceptor, CONVERT(DECIMAL(18,2), T.total), T.empresa, 0, 'Importacion', 0
    FROM [<TABLATEMPORAL>] T
    WHERE ((@ORIGEN = 'CLIENTE' AND T.rfcEmisor = @RFC) OR (@ORIGEN <> 'CLIENTE' AND T.rfcReceptor = @RFC))
        AND CONVERT(DATETIME, T.fechaEmision, 126) >= @INI AND CONVERT(DATETIME, T.fechaEmision, 126) < @FIN
        AND T.empresa = (SELECT MIN(E.empresa) FROM [<TABLATEMPORAL>] E WHERE E.documento = T.documento)
    -- A document already live in gMaestra is an update; Cambio marks one whose ERP data differ from the stored ones.
    UPDATE D SET NUM_DOC = G.NUM_DOC, Accion = 'Actualizacion', Cambio = CASE WHEN ISNULL(G.Serie, '') <> ISNULL(D.Serie, '') OR ISNULL(G.Folio, '') <> ISNULL(D.Folio, '')
        OR ISNULL(G.TipoComprobante, '') <> ISNULL(D.TipoComprobante, '') OR ISNULL(G.FechaFacturacion, 0) <> ISNULL(D.FechaFacturacion, 0)
        OR ISNULL(G.FechaTimbrado, 0) <> ISNULL(D.FechaTimbrado, 0) OR ISNULL(G.Total, 0) <> ISNULL(D.Total, 0) OR ISNULL(G.RFCEmpresa, '') <> ISNULL(D.RFCEmpresa, '')
        OR ISNULL(G.RFCEmisor, '') <> ISNULL(D.RFCEmisor, '') OR ISNULL(G.RazonSocialEmisor, '') <> ISNULL(D.RazonSocialEmisor, '')
        OR ISNULL(G.RFCReceptor, '') <> ISNULL(D.RFCReceptor, '') OR ISNULL(G.RazonSocialReceptor, '') <> ISNULL(D.RazonSocialReceptor, '') THEN 1 ELSE 0 END
    FROM #DOCS D INNER JOIN <GMAESTRA> G ON G.UUID = D.UUID AND G.Origen = @ORIGENGM AND G.NUM_DOC > 0
    -- Live documents of the scope that an import of this origin brought in (grouped under it) and the ERP no longer returns.
    INSERT INTO #DOCS (UUID, RFCEmisor, RazonSocialEmisor, RFCReceptor, RazonSocialReceptor, RFCEmpresa, NUM_DOC, Accion, Cambio)
    SELECT G.UUID, G.RFCEmisor, G.RazonSocialEmisor, G.RFCReceptor, G.RazonSocialReceptor, G.RFCEmpresa, G.NUM_DOC, 'Eliminado', 1
    FROM <GMAESTRA> G
    WHERE G.NUM_DOC > 0 AND G.Origen = @ORIGENGM AND G.FechaFacturacion >= @INI AND G.FechaFacturacion < @FIN
        AND ((@ORIGEN = 'CLIENTE' AND G.RFCEmisor = @RFC) OR (@ORIGEN <> 'CLIENTE' AND G.RFCReceptor = @RFC))
        AND NOT EXISTS (SELECT 1 FROM #DOCS D WHERE D.UUID = G.UUID)
        AND EXISTS (SELECT 1 FROM <AGRUPACION> A WHERE A.UUID = G.UUID AND A.NUM_DOC > 0 AND A.Agrupacion = @ORIGEN)
    -- Modified book: the data a changed or removed document had before this import.
    SELECT @FOLIO = ISNULL(MAX(ABS(NUM_DOC)), 0) FROM <BOOKMODIFICADOS>
    INSERT INTO <BOOKMODIFICADOS> (NUM_DOC, UUID, Serie, Folio, Origen, TipoComprobante, FechaEmision, FechaTimbrado, RFCEmisor, RazonSocialEmisor, RFCReceptor, RazonSocialReceptor, Total, RFCEmpresa, Estatus, FHA_CAMBIO)
    SELECT @FOLIO + ROW_NUMBER() OVER (ORDER BY G.NUM_DOC), G.UUID, G.Serie, G.Folio, G.Origen, G.TipoComprobante, G.FechaFacturacion, G.FechaTimbrado, G.RFCEmisor, G.RazonSocialEmisor,
        G.RFCReceptor, G.RazonSocialReceptor, G.Total, G.RFCEmpresa, D.Accion, @AHORA
    FROM #DOCS D INNER JOIN <GMAESTRA> G ON G.NUM_DOC = D.NUM_DOC WHERE D.Cambio = 1
    UPDATE dbCONF_BLOQ SET FOL_ACT = (SELECT MAX(NUM_DOC) FROM <BOOKMODIFICADOS>)
    WHERE DES_BLOQ = (SELECT BOOK_NAME FROM dbBOOKS WHERE ID_BOOK = @BOOKIDMODIFICADOS) AND ESTATUS = 'A' AND FOL_ACT < (SELECT MAX(NUM_DOC) FROM <BOOKMODIFICADOS>)
    -- gMaestra: new documents take the next folios, known ones the ERP's data, removed ones a negated NUM_DOC.
    SELECT @FOLIO = ISNULL(MAX(ABS(NUM_DOC)), 0) FROM <GMAESTRA>
    INSERT INTO <GMAESTRA> (NUM_DOC, UUID, Serie, Folio, Origen, TipoComprobante, FechaFacturacion, FechaTimbrado, RFCEmisor, RazonSocialEmisor, RFCReceptor, RazonSocialReceptor,
        Total, RFCEmpresa, EstatusSAT, Cancelado, ULTIMOUSR, FHA_CAMBIO)
    SELECT @FOLIO + ROW_NUMBER() OVER (ORDER BY D.UUID), D.UUID, D.Serie, D.Folio, @ORIGENGM, D.TipoComprobante, D.FechaFacturacion, D.FechaTimbrado, D.RFCEmisor, D.RazonSocialEmisor,
        D.RFCReceptor, D.RazonSocialReceptor, D.Total, D.RFCEmpresa, 0, 0, 'ERP', @AHORA
    FROM #DOCS D WHERE D.Accion = 'Importacion'
    UPDATE dbCONF_BLOQ SET FOL_ACT = (SELECT MAX(NUM_DOC) FROM <GMAESTRA>)
    WHERE DES_BLOQ = (SELECT BOOK_NAME FROM dbBOOKS WHERE ID_BOOK = @BOOKIDGMAESTRA) AND ESTATUS = 'A' AND FOL_ACT < (SELECT MAX(NUM_DOC) FROM <GMAESTRA>)
    UPDATE G SET Serie = D.Serie, Folio = D.Folio, TipoComprobante = D.TipoComprobante, FechaFacturacion = D.FechaFacturacion, FechaTimbrado = D.FechaTimbrado,
        RFCEmisor = D.RFCEmisor, RazonSocialEmisor = D.RazonSocialEmisor, RFCReceptor = D.RFCReceptor, RazonSocialReceptor = D.RazonSocialReceptor, Total = D.Total,
        RFCEmpresa = D.RFCEmpresa, ULTIMOUSR = 'ERP', FHA_CAMBIO = @AHORA
    FROM <GMAESTRA> G INNER JOIN #DOCS D ON D.NUM_DOC = G.NUM_DOC WHERE D.Accion = 'Actualizacion'
    UPDATE G SET NUM_DOC = -G.NUM_DOC, ULTIMOUSR = 'ERP', FHA_CAMBIO = @AHORA FROM <GMAESTRA> G INNER JOIN #DOCS D ON D.NUM_DOC = G.NUM_DOC WHERE D.Accion = 'Eliminado'
    -- Observations: one row per document with what this import did to it.
    SELECT @FOLIO = ISNULL(MAX(ABS(NUM_DOC)), 0) FROM <OBSERVACION>
    INSERT INTO <OBSERVACION> (NUM_DOC, UUID, Observacion, FHA_CAMBIO)
    SELECT @FOLIO + ROW_NUMBER() OVER (ORDER BY D.UUID), D.UUID, D.Accion, @AHORA FROM #DOCS D
    UPDATE dbCONF_BLOQ SET FOL_ACT = (SELECT MAX(NUM_DOC) FROM <OBSERVACION>)
    WHERE DES_BLOQ = (SELECT BOOK_NAME FROM dbBOOKS WHERE ID_BOOK = @BOOKIDOBSERVACIONES) AND ESTATUS = 'A' AND FOL_ACT < (SELECT MAX(NUM_DOC) FROM <OBSERVACION>)
    -- Groupings: a live document is grouped under the origin that imported it; a removed one leaves its group.
    UPDATE A SET NUM_DOC = -A.NUM_DOC, FHA_CAMBIO = @AHORA FROM <AGRUPACION> A INNER JOIN #DOCS D ON D.UUID = A.UUID WHERE D.Accion = 'Eliminado' AND A.NUM_DOC > 0
    SELECT @FOLIO = ISNULL(MAX(ABS(NUM_DOC)), 0) FROM <AGRUPACION>
    INSERT INTO <AGRUPACION> (NUM_DOC, UUID, Agrupacion, FHA_CAMBIO)
    SELECT @FOLIO + ROW_NUMBER() OVER (ORDER BY D.UUID), D.UUID, @ORIGEN, @AHORA FROM #DOCS D
    WHERE D.Accion <> 'Eliminado' AND NOT EXISTS (SELECT 1 FROM <AGRUPACION> A WHERE A.UUID = D.UUID AND A.NUM_DOC > 0)
    UPDATE dbCONF_BLOQ SET FOL_ACT = (SELECT MAX(NUM_DOC) FROM <AGRUPACION>)
    WHERE DES_BLOQ = 'gAgrupaciones' AND ESTATUS = 'A' AND FOL_ACT < (SELECT MAX(NUM_DOC) FROM <AGRUPACION>)
    -- The working table reports each document's action; a removed document is added to it.
    UPDATE T SET Accion = D.Accion, FHA_CAMBIO = @AHORA FROM [<TABLATEMPORAL>] T INNER JOIN #DOCS D ON D.UUID = T.documento
    INSERT INTO [<TABLATEMPORAL>] (documento, ORIGEN, rfcEmisor, razonsocialEmisor, rfcReceptor, razonsocialReceptor, empresa, Accion, FHA_CAMBIO, Encontrados)
    SELECT D.UUID, @ORIGEN, D.RFCEmisor, D.RazonSocialEmisor, D.RFCReceptor, D.RazonSocialReceptor, ISNULL(D.RFCEmpresa, ''), D.Accion, @AHORA,
        (SELECT MAX(E.Encontrados) FROM [<TABLATEMPORAL>] E)
    FROM #DOCS D WHERE D.Accion = 'Eliminado'
    COMMIT TRANSACTION
END TRY
BEGIN CATCH
    IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION
    SET @ErrorMessage = ERROR_MESSAGE()
END CATCH
DROP TABLE #DOCS
SELECT @ErrorMessage AS ErrorMessage

-- GUARDATA: system database of company 1 (also its Pass and Estuder database). Tables and books of the shared contract.
:r include/Modulo.sql
GO
CREATE TABLE [dbo].[dbUSUARIOS] ([LOGIN] [nvarchar](50) NOT NULL, [PASSWORD] [nvarchar](100) NULL, [NOMBRE] [nvarchar](200) NULL, [ID_GRUPO] [int] NULL, [PUESTO] [int] NULL PRIMARY KEY ([LOGIN]))
INSERT INTO dbUSUARIOS (LOGIN, PASSWORD, NOMBRE, ID_GRUPO, PUESTO) VALUES ('LORVAVEX', 'XXXX', 'Administrador', 2, 3)
INSERT INTO dbUSUARIOS (LOGIN, PASSWORD, NOMBRE, ID_GRUPO, PUESTO) VALUES ('CONSULTA', 'consulta', 'Consulta', 7, 1)
INSERT INTO dbCOMPANIA (RFC, RAZON_SOCIAL) VALUES ('AAA010101AAA', 'Empresa Uno SA de CV')
GO
-- invoices relative to the load day (@Hoy = today 00:00): five days ago, three days ago, yesterday
DECLARE @Hoy DATETIME
SET @Hoy = DATEADD(dd, DATEDIFF(dd, 0, GETDATE()), 0)
INSERT INTO H_gMaestra VALUES (1, 'A1000000-0000-4000-8000-000000000001', 'A', '101', 'Clientes', 'Ingreso', DATEADD(hh, 10, DATEADD(dd, -5, @Hoy)), DATEADD(mi, 605, DATEADD(dd, -5, @Hoy)), 'AAA010101AAA', 'Empresa Uno SA de CV', 'XAXX010101000', 'Publico en General', 1160.00, 'AAA010101AAA', 0, 0, NULL, 'LORVAVEX', GETDATE())
INSERT INTO H_gMaestra VALUES (2, 'A1000000-0000-4000-8000-000000000002', 'A', '102', 'Clientes', 'Ingreso', DATEADD(hh, 16, DATEADD(dd, -5, @Hoy)), DATEADD(hh, 16, DATEADD(dd, -5, @Hoy)), 'AAA010101AAA', 'Empresa Uno SA de CV', 'CLI990101AB1', 'Cliente Norte SA', 2320.50, 'AAA010101AAA', 0, 0, NULL, 'LORVAVEX', GETDATE())
INSERT INTO H_gMaestra VALUES (3, 'B2000000-0000-4000-8000-000000000003', 'F', '9001', 'Proveedores', 'Ingreso', DATEADD(hh, 9, DATEADD(dd, -5, @Hoy)), DATEADD(hh, 9, DATEADD(dd, -5, @Hoy)), 'PRO840101AB1', 'Proveedora Sur SA', 'AAA010101AAA', 'Empresa Uno SA de CV', 580.00, 'AAA010101AAA', 0, 0, NULL, 'LORVAVEX', GETDATE())
INSERT INTO H_gMaestra VALUES (4, 'A1000000-0000-4000-8000-000000000004', 'A', '103', 'Clientes', 'Egreso', DATEADD(hh, 11, DATEADD(dd, -3, @Hoy)), DATEADD(hh, 11, DATEADD(dd, -3, @Hoy)), 'AAA010101AAA', 'Empresa Uno SA de CV', 'CLI990101AB1', 'Cliente Norte SA', 116.00, 'AAA010101AAA', 0, 0, NULL, 'LORVAVEX', GETDATE())
INSERT INTO H_gMaestra VALUES (5, 'B2000000-0000-4000-8000-000000000005', 'F', '9002', 'Proveedores', 'Ingreso', DATEADD(hh, 12, DATEADD(dd, -3, @Hoy)), DATEADD(hh, 12, DATEADD(dd, -3, @Hoy)), 'PRO840101AB1', 'Proveedora Sur SA', 'AAA010101AAA', 'Empresa Uno SA de CV', 3480.00, 'AAA010101AAA', 0, 0, NULL, 'LORVAVEX', GETDATE())
INSERT INTO H_gMaestra VALUES (6, 'B2000000-0000-4000-8000-000000000006', 'B', '77', 'Proveedores', 'Ingreso', DATEADD(hh, 13, DATEADD(dd, -3, @Hoy)), DATEADD(hh, 13, DATEADD(dd, -3, @Hoy)), 'ACR010101CC1', 'Acreedor Centro SC', 'AAA010101AAA', 'Empresa Uno SA de CV', 990.00, 'AAA010101AAA', 0, 0, NULL, 'LORVAVEX', GETDATE())
INSERT INTO H_gMaestra VALUES (7, 'A1000000-0000-4000-8000-000000000007', 'A', '104', 'Clientes', 'Ingreso', DATEADD(hh, 17, DATEADD(dd, -1, @Hoy)), DATEADD(hh, 17, DATEADD(dd, -1, @Hoy)), 'AAA010101AAA', 'Empresa Uno SA de CV', 'XAXX010101000', 'Publico en General', 58.00, 'AAA010101AAA', 0, 0, NULL, 'LORVAVEX', GETDATE())
INSERT INTO H_gMaestra VALUES (-8, 'A1000000-0000-4000-8000-000000000008', 'A', '105', 'Clientes', 'Ingreso', DATEADD(hh, 18, DATEADD(dd, -1, @Hoy)), DATEADD(hh, 18, DATEADD(dd, -1, @Hoy)), 'AAA010101AAA', 'Empresa Uno SA de CV', 'XAXX010101000', 'Publico en General', 10.00, 'AAA010101AAA', 0, 0, NULL, 'LORVAVEX', GETDATE())
INSERT INTO H_gMaestraObservaciones VALUES (1, 'A1000000-0000-4000-8000-000000000001', 'Importado del ERP', GETDATE())
INSERT INTO H_gAgrupaciones VALUES (1, 'A1000000-0000-4000-8000-000000000001', 'General', GETDATE())
INSERT INTO H_gMaestraModificado VALUES (1, 'A1000000-0000-4000-8000-000000000004', 'A', '103', 'Clientes', 'Egreso', DATEADD(hh, 11, DATEADD(dd, -3, @Hoy)), DATEADD(hh, 11, DATEADD(dd, -3, @Hoy)), 'AAA010101AAA', 'Empresa Uno SA de CV', 'CLI990101AB1', 'Cliente Norte SA', 100.00, 'AAA010101AAA', 'Vigente', GETDATE())
-- daily ERP counts: five days ago they match the invoices (2 + 1), three days ago and yesterday they do not
INSERT INTO H_COMPROBANTE_DIARIO (NUM_DOC, FECHA, CANTIDAD, ORIGEN, CLAVE) VALUES (1, DATEADD(dd, -5, @Hoy), 2, 'Clientes', 'C_' + CONVERT(varchar(8), DATEADD(dd, -5, @Hoy), 112))
INSERT INTO H_COMPROBANTE_DIARIO (NUM_DOC, FECHA, CANTIDAD, ORIGEN, CLAVE) VALUES (2, DATEADD(dd, -5, @Hoy), 1, 'Proveedores', 'P_' + CONVERT(varchar(8), DATEADD(dd, -5, @Hoy), 112))
INSERT INTO H_COMPROBANTE_DIARIO (NUM_DOC, FECHA, CANTIDAD, ORIGEN, CLAVE) VALUES (3, DATEADD(dd, -3, @Hoy), 1, 'Clientes', 'C_' + CONVERT(varchar(8), DATEADD(dd, -3, @Hoy), 112))
INSERT INTO H_COMPROBANTE_DIARIO (NUM_DOC, FECHA, CANTIDAD, ORIGEN, CLAVE) VALUES (4, DATEADD(dd, -3, @Hoy), 1, 'Proveedores', 'P_' + CONVERT(varchar(8), DATEADD(dd, -3, @Hoy), 112))
INSERT INTO H_COMPROBANTE_DIARIO (NUM_DOC, FECHA, CANTIDAD, ORIGEN, CLAVE) VALUES (5, DATEADD(dd, -1, @Hoy), 2, 'Clientes', 'C_' + CONVERT(varchar(8), DATEADD(dd, -1, @Hoy), 112))
-- one count history: header and three days
INSERT INTO H_ReporteConteo VALUES (1, 'LORVAVEX', DATEADD(hh, 9, DATEADD(dd, -1, @Hoy)), CONVERT(varchar(10), DATEADD(dd, -5, @Hoy), 103) + ' - ' + CONVERT(varchar(10), DATEADD(dd, -3, @Hoy), 103), 'Clientes', 'Conteo diario')
INSERT INTO H_ReporteConteoDET VALUES (1, 1, DATEADD(dd, -5, @Hoy), 2, 2, 1, CONVERT(nvarchar(20), MONTH(DATEADD(dd, -5, @Hoy))))
INSERT INTO H_ReporteConteoDET VALUES (2, 1, DATEADD(dd, -4, @Hoy), 0, 0, 1, CONVERT(nvarchar(20), MONTH(DATEADD(dd, -4, @Hoy))))
INSERT INTO H_ReporteConteoDET VALUES (3, 1, DATEADD(dd, -3, @Hoy), 1, 1, 1, CONVERT(nvarchar(20), MONTH(DATEADD(dd, -3, @Hoy))))
GO
-- ERP connections (Oracle stand-in on this port, schema XXERP): single-company CLIENTE and PROVEEDOR, multi-company per project
INSERT INTO H_Conf_Import_SP VALUES (1, '127.0.0.1', 'ERP', 'erp#2026', 'XXERP', 'ERPDB', '14330', 'TCP', 'CLIENTE', 'PKG_GUARDATA', 'FN_COMPROBANTES_CLIENTE', 'PRC_COMPROBANTES', 0, '', 0, '', 0, '', 'PKG_GUARDATA', 'FN_CANCELADOS', '', 'PKG_GUARDATA', 'FN_CONTEO_DIARIO', '')
INSERT INTO H_Conf_Import_SP VALUES (2, '127.0.0.1', 'ERP', 'erp#2026', 'XXERP', 'ERPDB', '14330', 'TCP', 'PROVEEDOR', 'PKG_GUARDATA', 'FN_COMPROBANTES_PROVEEDOR', 'PRC_COMPROBANTES', 0, '', 0, '', 0, '', '', '', '', 'PKG_GUARDATA', 'FN_CONTEO_DIARIO', '')
INSERT INTO H_Conf_Import_SP VALUES (3, '127.0.0.1', 'ERP', 'erp#2026', 'XXERP', 'ERPDB', '14330', 'TCP', 'CLIENTE', 'PKG_GUARDATA', 'FN_COMPROBANTES_CLIENTE', 'PRC_COMPROBANTES', 1, 'Proyecto 1', 1, '', 0, '', 'PKG_GUARDATA', 'FN_CANCELADOS', '', 'PKG_GUARDATA', 'FN_CONTEO_DIARIO', '')
INSERT INTO H_Conf_Import_SP VALUES (4, '127.0.0.1', 'ERP', 'erp#2026', 'XXERP', 'ERPDB', '14330', 'TCP', 'CLIENTE', 'PKG_GUARDATA', 'FN_COMPROBANTES_CLIENTE', 'PRC_COMPROBANTES', 1, 'Proyecto 2', 2, '', 0, '', 'PKG_GUARDATA', 'FN_CANCELADOS', '', 'PKG_GUARDATA', 'FN_CONTEO_DIARIO', '')
INSERT INTO H_Conf_Import_SP VALUES (5, '127.0.0.1', 'ERP', 'erp#2026', 'XXERP', 'ERPDB', '14330', 'TCP', 'PROVEEDOR', 'PKG_GUARDATA', 'FN_COMPROBANTES_PROVEEDOR', 'PRC_COMPROBANTES', 1, 'Proyecto 2', 2, '', 0, '', '', '', '', 'PKG_GUARDATA', 'FN_CONTEO_DIARIO', '')
GO
-- one folio row per book: FOL_ACT is the highest NUM_DOC in use
INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT 'gMaestra', ISNULL(MAX(NUM_DOC), 0), 'A' FROM H_gMaestra
INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT 'gMaestraObservaciones', ISNULL(MAX(NUM_DOC), 0), 'A' FROM H_gMaestraObservaciones
INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT 'gAgrupaciones', ISNULL(MAX(NUM_DOC), 0), 'A' FROM H_gAgrupaciones
INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT 'gMaestraModificado', ISNULL(MAX(NUM_DOC), 0), 'A' FROM H_gMaestraModificado
INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT 'COMPROBANTE_DIARIO', ISNULL(MAX(NUM_DOC), 0), 'A' FROM H_COMPROBANTE_DIARIO
INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT 'Conf_Import_SP', ISNULL(MAX(NUM_DOC), 0), 'A' FROM H_Conf_Import_SP
INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT 'ReporteConteo', ISNULL(MAX(NUM_DOC), 0), 'A' FROM H_ReporteConteo
INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT 'ReporteConteoDET', ISNULL(MAX(NUM_DOC), 0), 'A' FROM H_ReporteConteoDET
GO

-- The module's tables and books, the same in every company database (GUARDATA, GUARDATA2); read in with :r.
CREATE TABLE [dbo].[dbBOOKS] ([ID_BOOK] [int] NOT NULL, [BOOK_NAME] [nvarchar](100) NOT NULL, [HEADER_TABLE] [nvarchar](128) NOT NULL PRIMARY KEY ([ID_BOOK]))
CREATE TABLE [dbo].[dbCONF_BLOQ] ([DES_BLOQ] [nvarchar](100) NOT NULL, [FOL_ACT] [int] NOT NULL, [ESTATUS] [char](1) NOT NULL PRIMARY KEY ([DES_BLOQ]))
CREATE TABLE [dbo].[dbCOMPANIA] ([RFC] [nvarchar](20) NOT NULL, [RAZON_SOCIAL] [nvarchar](200) NULL)
CREATE TABLE [dbo].[H_gMaestra] ([NUM_DOC] [int] NOT NULL, [UUID] [nvarchar](100) NOT NULL, [Serie] [nvarchar](100) NULL, [Folio] [nvarchar](100) NULL,
    [Origen] [nvarchar](50) NULL, [TipoComprobante] [nvarchar](100) NULL, [FechaFacturacion] [datetime] NULL, [FechaTimbrado] [datetime] NULL,
    [RFCEmisor] [nvarchar](50) NULL, [RazonSocialEmisor] [nvarchar](1000) NULL, [RFCReceptor] [nvarchar](50) NULL, [RazonSocialReceptor] [nvarchar](1000) NULL,
    [Total] [decimal](18, 2) NULL, [RFCEmpresa] [nvarchar](50) NULL, [EstatusSAT] [int] NULL, [Cancelado] [bit] NULL, [FechaCambioEstatus] [datetime] NULL,
    [ULTIMOUSR] [nvarchar](50) NULL, [FHA_CAMBIO] [datetime] NULL PRIMARY KEY ([NUM_DOC]))
CREATE TABLE [dbo].[H_gMaestraObservaciones] ([NUM_DOC] [int] NOT NULL, [UUID] [nvarchar](100) NULL, [Observacion] [nvarchar](1000) NULL, [FHA_CAMBIO] [datetime] NULL PRIMARY KEY ([NUM_DOC]))
CREATE TABLE [dbo].[H_gAgrupaciones] ([NUM_DOC] [int] NOT NULL, [UUID] [nvarchar](100) NULL, [Agrupacion] [nvarchar](100) NULL, [FHA_CAMBIO] [datetime] NULL PRIMARY KEY ([NUM_DOC]))
CREATE TABLE [dbo].[H_gMaestraModificado] ([NUM_DOC] [int] NOT NULL, [UUID] [nvarchar](100) NULL, [Serie] [nvarchar](100) NULL, [Folio] [nvarchar](100) NULL,
    [Origen] [nvarchar](50) NULL, [TipoComprobante] [nvarchar](100) NULL, [FechaEmision] [datetime] NULL, [FechaTimbrado] [datetime] NULL,
    [RFCEmisor] [nvarchar](50) NULL, [RazonSocialEmisor] [nvarchar](1000) NULL, [RFCReceptor] [nvarchar](50) NULL, [RazonSocialReceptor] [nvarchar](1000) NULL,
    [Total] [decimal](18, 2) NULL, [RFCEmpresa] [nvarchar](50) NULL, [Estatus] [nvarchar](50) NULL, [FHA_CAMBIO] [datetime] NULL PRIMARY KEY ([NUM_DOC]))
CREATE TABLE [dbo].[H_COMPROBANTE_DIARIO] ([NUM_DOC] [int] NOT NULL, [FECHA] [datetime] NULL, [CANTIDAD] [float] NULL, [ORIGEN] [nvarchar](50) NULL,
    [CLAVE] [nvarchar](50) NULL, [FECHAERP] [datetime] NULL, [CANTIDADERP] [int] NULL PRIMARY KEY ([NUM_DOC]))
CREATE TABLE [dbo].[H_Conf_Import_SP] ([NUM_DOC] [int] NOT NULL, [Servidor] [nvarchar](100) NULL, [USR] [nvarchar](100) NULL, [Password] [nvarchar](100) NULL,
    [DataBase] [nvarchar](100) NULL, [Service_Name] [nvarchar](100) NULL, [Puerto] [nvarchar](10) NULL, [Protocolo] [nvarchar](10) NULL, [Origen] [nvarchar](50) NULL,
    [Paquete] [nvarchar](100) NULL, [Funcion] [nvarchar](100) NULL, [Procedimiento] [nvarchar](100) NULL, [MultiEmpresa] [bit] NULL, [NombreProyecto] [nvarchar](200) NULL,
    [Id_Proyecto] [int] NULL, [LicenciaM] [nvarchar](19) NULL, [TipoAccion] [int] NULL, [TablaCancelaciones] [nvarchar](100) NULL,
    [PaqueteCSP] [nvarchar](100) NULL, [FuncionCSP] [nvarchar](100) NULL, [ProcedimientoCSP] [nvarchar](100) NULL,
    [PaqueteDSP] [nvarchar](100) NULL, [FuncionDSP] [nvarchar](100) NULL, [ProcedimientoDSP] [nvarchar](100) NULL PRIMARY KEY ([NUM_DOC]))
CREATE TABLE [dbo].[H_ReporteConteo] ([NUM_DOC] [int] NOT NULL, [USUARIO] [nvarchar](50) NULL, [FechaBusqueda] [datetime] NULL, [RangoBusqueda] [nvarchar](100) NULL,
    [Origen] [nvarchar](50) NULL, [Proceso] [nvarchar](100) NULL PRIMARY KEY ([NUM_DOC]))
CREATE TABLE [dbo].[H_ReporteConteoDET] ([NUM_DOC] [int] NOT NULL, [ID_REPORTE] [int] NULL, [FechaGM] [datetime] NULL, [CANTIDADERP] [float] NULL,
    [CantidadGM] [float] NULL, [ESTATUS] [bit] NULL, [Mes] [nvarchar](20) NULL PRIMARY KEY ([NUM_DOC]))
INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) VALUES (1, 'gMaestra', 'H_gMaestra')
INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) VALUES (2, 'gMaestraObservaciones', 'H_gMaestraObservaciones')
INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) VALUES (3, 'gAgrupaciones', 'H_gAgrupaciones')
INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) VALUES (4, 'gMaestraModificado', 'H_gMaestraModificado')
INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) VALUES (5, 'COMPROBANTE_DIARIO', 'H_COMPROBANTE_DIARIO')
INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) VALUES (6, 'Conf_Import_SP', 'H_Conf_Import_SP')
INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) VALUES (7, 'ReporteConteo', 'H_ReporteConteo')
INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) VALUES (8, 'ReporteConteoDET', 'H_ReporteConteoDET')

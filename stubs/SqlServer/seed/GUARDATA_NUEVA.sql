-- GUARDATA_NUEVA: a system database where the module is not installed yet: the framework's catalogue and folios only.
CREATE TABLE [dbo].[dbBOOKS] ([ID_BOOK] [int] NOT NULL, [BOOK_NAME] [nvarchar](100) NOT NULL, [HEADER_TABLE] [nvarchar](128) NOT NULL PRIMARY KEY ([ID_BOOK]))
CREATE TABLE [dbo].[dbCONF_BLOQ] ([DES_BLOQ] [nvarchar](100) NOT NULL, [FOL_ACT] [int] NOT NULL, [ESTATUS] [char](1) NOT NULL PRIMARY KEY ([DES_BLOQ]))

-- Stand-in for the Oracle ERP's database (ERPDB), served by the SQL Server stand-in: the ERP's invoices and the bodies of its package functions.
-- Invoices are dated relative to the load day; empresa is the seeded company whose books hold the invoice.
CREATE TABLE FACTURAS (documento nvarchar(100) NOT NULL, serie nvarchar(20), folio nvarchar(20), ORIGEN nvarchar(30), tipoComprobante nvarchar(10),
  fechaEmision datetime, fechaTimbrado datetime, rfcEmisor nvarchar(20), razonsocialEmisor nvarchar(200), rfcReceptor nvarchar(20),
  razonsocialReceptor nvarchar(200), total decimal(18,2), empresa nvarchar(20) NOT NULL, cancelado bit)
GO
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000001', 'A', '1001', 'CLIENTE', 'I', DATEADD(day, -5, GETDATE()), DATEADD(day, -5, GETDATE()), 'AAA010101AAA', 'Compania Uno SA de CV', 'CCC030303CCC', 'Cliente Tres SA de CV', 1160.00, 'AAA010101AAA', 0)
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000002', 'A', '1002', 'CLIENTE', 'I', DATEADD(day, -5, GETDATE()), DATEADD(day, -5, GETDATE()), 'AAA010101AAA', 'Compania Uno SA de CV', 'XAXX010101000', 'Publico en General', 580.00, 'AAA010101AAA', 1)
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000003', 'F', '7001', 'PROVEEDOR', 'I', DATEADD(day, -5, GETDATE()), DATEADD(day, -5, GETDATE()), 'DDD040404DDD', 'Proveedor Cuatro SA de CV', 'AAA010101AAA', 'Compania Uno SA de CV', 2320.00, 'AAA010101AAA', 0)
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000004', 'A', '1003', 'CLIENTE', 'I', DATEADD(day, -3, GETDATE()), DATEADD(day, -3, GETDATE()), 'AAA010101AAA', 'Compania Uno SA de CV', 'BBB020202BBB', 'Compania Dos SA de CV', 3480.00, 'AAA010101AAA', 0)
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000005', 'NC', '31', 'CLIENTE', 'E', DATEADD(day, -1, GETDATE()), DATEADD(day, -1, GETDATE()), 'AAA010101AAA', 'Compania Uno SA de CV', 'CCC030303CCC', 'Cliente Tres SA de CV', 116.00, 'AAA010101AAA', 1)
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000006', 'B', '2001', 'CLIENTE', 'I', DATEADD(day, -5, GETDATE()), DATEADD(day, -5, GETDATE()), 'BBB020202BBB', 'Compania Dos SA de CV', 'CCC030303CCC', 'Cliente Tres SA de CV', 4640.00, 'BBB020202BBB', 0)
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000007', 'B', '2002', 'CLIENTE', 'I', DATEADD(day, -2, GETDATE()), DATEADD(day, -2, GETDATE()), 'BBB020202BBB', 'Compania Dos SA de CV', 'XAXX010101000', 'Publico en General', 232.00, 'BBB020202BBB', 1)
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000008', 'G', '9001', 'PROVEEDOR', 'I', DATEADD(day, -5, GETDATE()), DATEADD(day, -5, GETDATE()), 'DDD040404DDD', 'Proveedor Cuatro SA de CV', 'BBB020202BBB', 'Compania Dos SA de CV', 1740.00, 'BBB020202BBB', 0)
INSERT INTO FACTURAS VALUES ('E2000000-0000-4000-8000-000000000009', 'A', '1000', 'CLIENTE', 'I', DATEADD(day, -8, GETDATE()), DATEADD(day, -8, GETDATE()), 'AAA010101AAA', 'Compania Uno SA de CV', 'CCC030303CCC', 'Cliente Tres SA de CV', 928.00, 'AAA010101AAA', 1)
GO
-- Package functions, called as XXERP.PKG_GUARDATA.<function>; each body reads @P_FECHAINI and @P_FECHAFIN (yyyyMMdd numbers) and @P_RFC.
CREATE TABLE ERP_FUNCIONES (NOMBRE nvarchar(200) NOT NULL PRIMARY KEY, CUERPO nvarchar(max))
GO
-- Import, one function per origin: the CLIENTE or PROVEEDOR invoices issued in the range, dates as ISO text and total as text.
INSERT INTO ERP_FUNCIONES VALUES ('XXERP.PKG_GUARDATA.FN_COMPROBANTES_CLIENTE', 'SELECT documento, serie, folio, ORIGEN, tipoComprobante, CONVERT(varchar(19), fechaEmision, 126) AS fechaEmision, CONVERT(varchar(19), fechaTimbrado, 126) AS fechaTimbrado, rfcEmisor, razonsocialEmisor, rfcReceptor, razonsocialReceptor, CONVERT(varchar(20), total) AS total, empresa FROM FACTURAS WHERE CONVERT(int, CONVERT(varchar(8), fechaEmision, 112)) BETWEEN @P_FECHAINI AND @P_FECHAFIN AND ORIGEN = ''CLIENTE''')
INSERT INTO ERP_FUNCIONES VALUES ('XXERP.PKG_GUARDATA.FN_COMPROBANTES_PROVEEDOR', 'SELECT documento, serie, folio, ORIGEN, tipoComprobante, CONVERT(varchar(19), fechaEmision, 126) AS fechaEmision, CONVERT(varchar(19), fechaTimbrado, 126) AS fechaTimbrado, rfcEmisor, razonsocialEmisor, rfcReceptor, razonsocialReceptor, CONVERT(varchar(20), total) AS total, empresa FROM FACTURAS WHERE CONVERT(int, CONVERT(varchar(8), fechaEmision, 112)) BETWEEN @P_FECHAINI AND @P_FECHAFIN AND ORIGEN = ''PROVEEDOR''')
GO
-- Daily count: per day of the range, the invoices issued by or to P_RFC.
INSERT INTO ERP_FUNCIONES VALUES ('XXERP.PKG_GUARDATA.FN_CONTEO_DIARIO', 'SELECT CONVERT(varchar(8), fechaEmision, 112) AS FECHA, COUNT(*) AS CANTIDAD FROM FACTURAS WHERE (rfcEmisor = @P_RFC OR rfcReceptor = @P_RFC) AND CONVERT(int, CONVERT(varchar(8), fechaEmision, 112)) BETWEEN @P_FECHAINI AND @P_FECHAFIN GROUP BY CONVERT(varchar(8), fechaEmision, 112) ORDER BY FECHA')
GO
-- Cancellations: the cancelled invoices of the range issued by or to P_RFC.
INSERT INTO ERP_FUNCIONES VALUES ('XXERP.PKG_GUARDATA.FN_CANCELADOS', 'SELECT documento AS FACT_UUID FROM FACTURAS WHERE cancelado = 1 AND (rfcEmisor = @P_RFC OR rfcReceptor = @P_RFC) AND CONVERT(int, CONVERT(varchar(8), fechaEmision, 112)) BETWEEN @P_FECHAINI AND @P_FECHAFIN')
GO

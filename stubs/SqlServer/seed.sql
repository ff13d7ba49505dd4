-- Stands in for the ERP's data: a small consistent data set. Document dates count back from the day the database is made.
-- Logins (LoginForm1): password 12345 -> JPR JUAN PEREZ, password 54321 -> MGO MARIA GONZALEZ (TABFU.PWFU holds StringPassword of it).
INSERT INTO CONFIGP (EMPRESA, RAZON, RUT, NCORTO, DIRECCION, CIUDAD, PAIS, GIRO, IVAPAIS, KOEN) VALUES
 ('01', 'COMERCIAL FERRETERA DEL SUR S.A.', '96726970-1', 'FERRESUR', 'AV. LIBERTAD 1234', 'CHILLAN', 'CHILE', 'FERRETERIA', 19, '96726970'),
 ('02', 'INVERSIONES FERRESUR LIMITADA', '77555444-3', 'INVERSUR', 'AV. LIBERTAD 1234', 'CHILLAN', 'CHILE', 'INVERSIONES', 19, '77555444');
INSERT INTO TABSU (EMPRESA, KOSU, NOKOSU, URBANIZ) VALUES ('01', 'CH', 'CASA MATRIZ CHILLAN', '1001'), ('01', 'CO', 'SUCURSAL CONCEPCION', '1002'), ('01', 'TA', 'SUCURSAL TALCA', '1003');
INSERT INTO TABBO (EMPRESA, KOSU, KOBO, NOKOBO, DIBO) VALUES ('01', 'CH', '01', 'BODEGA CENTRAL CHILLAN', 'AV. LIBERTAD 1234'), ('01', 'CH', '04', 'BODEGA PATIO CHILLAN', 'CALLE ARAUCO 55'),
 ('01', 'CO', '02', 'BODEGA CONCEPCION', 'AV. COLON 800'), ('01', 'TA', '03', 'BODEGA TALCA', '1 SUR 450');
INSERT INTO TABFU (KOFU, NOKOFU, PWFU, MODALIDAD) VALUES ('JPR', 'JUAN PEREZ', '1727415176342361849631750', 'CHILL'), ('MGO', 'MARIA GONZALEZ', '1727815192342361836831250', 'CONCE');
INSERT INTO MAEUS (KOUS, KOOP) VALUES ('JPR', 'MO-CHILL'), ('JPR', 'MO-CONCE'), ('JPR', 'CO-00001'), ('MGO', 'MO-CONCE'), ('MGO', 'MO-TALCA');
INSERT INTO CONFIEST (MODALIDAD, ESUCURSAL, EBODEGA) VALUES ('CHILL', 'CH', '01'), ('CONCE', 'CO', '02'), ('TALCA', 'TA', '03');
INSERT INTO TABFM (KOFM, NOKOFM) VALUES ('01', 'FERRETERIA'), ('02', 'ELECTRICIDAD'), ('03', 'PINTURAS');
INSERT INTO TABPF (KOFM, KOPF, NOKOPF) VALUES ('01', '01', 'HERRAMIENTAS'), ('01', '02', 'FIJACIONES'), ('02', '01', 'CABLES'), ('02', '02', 'ILUMINACION'), ('03', '01', 'LATEX'), ('03', '02', 'ESMALTES');
INSERT INTO TABHF (KOFM, KOPF, KOHF, NOKOHF) VALUES ('01', '01', '01', 'MANUALES'), ('01', '01', '02', 'ELECTRICAS'), ('01', '02', '01', 'TORNILLOS'), ('02', '01', '01', 'CABLE THHN'),
 ('02', '02', '01', 'LED'), ('03', '01', '01', 'LATEX INTERIOR'), ('03', '02', '01', 'ESMALTE SINTETICO');
INSERT INTO TABMR (KOMR, NOKOMR) VALUES ('STA', 'STANLEY'), ('BOS', 'BOSCH'), ('GEN', 'GENERICO'), ('MAD', 'MADECO'), ('PHI', 'PHILIPS'), ('SHE', 'SHERWIN WILLIAMS');
INSERT INTO TABRU (KORU, NOKORU) VALUES ('UN', 'UNIDAD'), ('CJ', 'CAJA'), ('RL', 'ROLLO'), ('MT', 'METRO'), ('GL', 'GALON');
INSERT INTO TABTIDO (NUTIDO, TIDO, NOTIDO, TIGEDO, STOCK) VALUES (1, 'OCC', 'ORDEN DE COMPRA', 'I', 'N'), (2, 'GRC', 'GUIA DE RECEPCION', 'I', 'S'), (3, 'FCC', 'FACTURA DE COMPRA', 'I', 'S'),
 (4, 'FCV', 'FACTURA DE VENTA', 'I', 'S'), (5, 'BLV', 'BOLETA DE VENTA', 'I', 'S'), (6, 'GDV', 'GUIA DE DESPACHO', 'I', 'S'), (7, 'NCV', 'NOTA DE CREDITO', 'I', 'S');
INSERT INTO TABPP (TILT, KOLT, MELT, MOLT, TIMOLT, NOKOLT, FEVI, SSIDESPDIR) VALUES ('C', '01C', 'N', '$', 'N', 'LISTA DE COSTOS', datetime('now', 'start of year'), 0), ('P', '01P', 'N', '$', 'N', 'LISTA DE PRECIOS PUBLICO', datetime('now', 'start of year'), 0);
INSERT INTO MAEEN (KOEN, SUEN, TIEN, NOKOEN) VALUES ('76111111', '', 'P', 'FERRETERIA INDUSTRIAL SPA'), ('76222222', '', 'P', 'DISTRIBUIDORA ELECTRICA LTDA'), ('76333333', '', 'P', 'PINTURAS DEL SUR S.A.'),
 ('07654321', '', 'P', 'IMPORTADORA ANDES LTDA'), ('12345678', '', 'C', 'JUAN SOTO MUNOZ'), ('13579246', '', 'C', 'CONSTRUCTORA BIO BIO LTDA');

CREATE TEMP TABLE g_pr (i INT, kopr TEXT, sup INT, cost FLOAT);
INSERT INTO g_pr VALUES (1, 'FE0001', 1, 4500), (2, 'FE0002', 1, 3900), (3, 'FE0003', 1, 2500), (4, 'FE0004', 4, 32000), (5, 'EL0001', 2, 38000), (6, 'EL0002', 2, 29000),
 (7, 'EL0003', 2, 1200), (8, 'EL0004', 2, 3500), (9, 'PI0001', 3, 14990), (10, 'PI0002', 3, 6490);
-- MAEPR.NMARCA holds the code that tells which unit a portal quantity is in ('' or '1': first unit, '2': second unit, ...)
INSERT INTO MAEPR (KOPR, NOKOPR, TIPR, FMPR, PFPR, HFPR, MRPR, NMARCA, UD01PR, UD02PR, RLUD, BLOQUEAPR, PROVEEDOR) VALUES
 ('FE0001', 'MARTILLO CARPINTERO 16 OZ', 'FPN', '01', '01', '01', 'STA', '1', 'UN', 'CJ', 12, '', ''),
 ('FE0002', 'ALICATE UNIVERSAL 8 PULG', 'FPN', '01', '01', '01', 'STA', '', 'UN', 'CJ', 6, '', ''),
 ('FE0003', 'TORNILLO VOLCANITA 6X1 CAJA 100', 'FPN', '01', '02', '01', 'GEN', '', 'CJ', 'UN', 100, '', ''),
 ('FE0004', 'TALADRO PERCUTOR 650W', 'FPN', '01', '01', '02', 'BOS', '', 'UN', 'UN', 1, '', ''),
 ('EL0001', 'CABLE THHN 12 AWG ROLLO 100 MT', 'FPN', '02', '01', '01', 'MAD', '3', 'RL', 'MT', 100, '', ''),
 ('EL0002', 'CABLE THHN 14 AWG ROLLO 100 MT', 'FPN', '02', '01', '01', 'MAD', '3', 'RL', 'MT', 100, '', ''),
 ('EL0003', 'AMPOLLETA LED 9W E27 LUZ FRIA', 'FPN', '02', '02', '01', 'PHI', '', 'UN', 'CJ', 10, '', ''),
 ('EL0004', 'TUBO LED 18W 120 CM', 'FPN', '02', '02', '01', 'PHI', '', 'UN', 'CJ', 25, 'T', ''),
 ('PI0001', 'LATEX BLANCO INTERIOR GALON', 'FPN', '03', '01', '01', 'SHE', '', 'GL', 'UN', 1, '', ''),
 ('PI0002', 'ESMALTE SINTETICO ROJO 1/4 GALON', 'FPN', '03', '02', '01', 'SHE', '2', 'UN', 'CJ', 6, '', '');
INSERT INTO TABPRE (KOLT, KOPR, FEVI, RLUD, PP01UD, PP02UD, MG01UD, MG02UD) SELECT '01C', kopr, datetime('now', 'start of year'), 1, cost, cost, 0, 0 FROM g_pr;
INSERT INTO TABPRE (KOLT, KOPR, FEVI, RLUD, PP01UD, PP02UD, MG01UD, MG02UD) SELECT '01P', kopr, datetime('now', 'start of year'), 1, round(cost * 1.5), round(cost * 1.5), 50, 50 FROM g_pr;
INSERT INTO TABCODAL (KOPRAL, KOPR, NOKOPRAL, KOEN, NMARCA, CANTMINCOM, MULTDECOM, KOPRAL2, KOPRAL3, KOPRAL4, KOPRAL5, AUX01, AUX02, AUX03, AUX04, AUX05, AUX06, CONMULTI, UNIMULTI, MULTIPLO, TXTMULTI) VALUES
 ('P-1001', 'FE0001', 'MARTILLO 16OZ MANGO MADERA', '76111111', 'STANLEY', 1, 1, '', '', '', '', '', '', '', '', '', '', 0, 1, 1, ''),
 ('P-1002', 'FE0002', 'ALICATE 8 PULGADAS', '76111111', 'STANLEY', 1, 1, '', '', '', '', '', '', '', '', '', '', 0, 1, 1, ''),
 ('P-1003', 'FE0003', 'TORNILLO VOLC 6X1 X100', '76111111', 'GENERICO', 1, 1, '', '', '', '', '', '', '', '', '', '', 0, 1, 1, ''),
 ('E-501', 'EL0001', 'CABLE THHN 12AWG 100M', '76222222', 'MADECO', 1, 1, '', '', '', '', '', '', '', '', '', '', 0, 1, 1, ''),
 ('E-502', 'EL0002', 'CABLE THHN 14AWG 100M', '76222222', 'MADECO', 1, 1, '', '', '', '', '', '', '', '', '', '', 0, 1, 1, ''),
 ('E-503', 'EL0003', 'AMPOLLETA LED 9W', '76222222', 'PHILIPS', 10, 10, '', '', '', '', '', '', '', '', '', '', 1, 1, 10, 'CAJA 10'),
 ('PS-10', 'PI0001', 'LATEX BLANCO GL', '76333333', 'SHERWIN', 1, 1, '', '', '', '', '', '', '', '', '', '', 0, 1, 1, ''),
 ('PS-20', 'PI0002', 'ESMALTE ROJO 1/4', '76333333', 'SHERWIN', 1, 1, '', '', '', '', '', '', '', '', '', '', 0, 1, 1, ''),
 ('IMP-77', 'FE0004', 'TALADRO 650W', '07654321', 'BOSCH', 1, 1, '', '', '', '', '', '', '', '', '', '', 0, 1, 1, '');

CREATE TEMP TABLE g_su (b INT, kosu TEXT, kobo TEXT);
INSERT INTO g_su VALUES (0, 'CH', '01'), (1, 'CO', '02'), (2, 'TA', '03');
CREATE TEMP TABLE g_en (s INT, koen TEXT, kofu TEXT);
INSERT INTO g_en VALUES (1, '76111111', 'JPR'), (2, '76222222', 'MGO'), (3, '76333333', 'JPR'), (4, '07654321', 'MGO');
INSERT INTO MAEST (EMPRESA, KOSU, KOBO, KOPR, STFI1, STDV1, STOCNV1, STFI2, STDV2, STOCNV2, STDV1C, STOCNV1C, STDV2C, STOCNV2C)
 SELECT '01', kosu, kobo, kopr, ((i * 13 + b * 7) % 40) + 5 + (CASE WHEN i IN (4, 9) THEN 120 ELSE 0 END), 0, 0, ((i * 13 + b * 7) % 40) + 5, 0, 0, 0, 0, 0, 0 FROM g_pr, g_su;
UPDATE MAEPR SET STFI1 = (SELECT SUM(STFI1) FROM MAEST WHERE MAEST.KOPR = MAEPR.KOPR), STFI2 = (SELECT SUM(STFI2) FROM MAEST WHERE MAEST.KOPR = MAEPR.KOPR);

-- document headers: m = months back (0..12); sales per branch, purchases per supplier (OCC, then GRC on even months, FCC always)
CREATE TEMP TABLE g_hd (m INT, tido TEXT, s INT, b INT, ago INT, endo TEXT, kofu TEXT, nudo TEXT, tidopa TEXT, nudopa TEXT);
WITH RECURSIVE mm(m) AS (SELECT 0 UNION ALL SELECT m + 1 FROM mm WHERE m < 12)
INSERT INTO g_hd (m, tido, s, b, ago, endo, kofu)
 SELECT m, 'FCV', 0, b, m * 30 + 2 + b, CASE b % 2 WHEN 0 THEN '13579246' ELSE '12345678' END, 'JPR' FROM mm, g_su
 UNION ALL SELECT m, 'BLV', 0, b, m * 30 + 12 + b, '12345678', 'JPR' FROM mm, g_su
 UNION ALL SELECT m, 'OCC', s, (m + s) % 3, m * 30 + 6 + s, koen, kofu FROM mm, g_en
 UNION ALL SELECT m, 'GRC', s, (m + s) % 3, m * 30 + 4 + s, koen, kofu FROM mm, g_en WHERE m % 2 = 0
 UNION ALL SELECT m, 'FCC', s, (m + s) % 3, m * 30 + 2 + s, koen, kofu FROM mm, g_en;
UPDATE g_hd SET nudo = printf('%010d', (CASE tido WHEN 'OCC' THEN 1000 ELSE 0 END) + (SELECT COUNT(*) FROM g_hd AS x WHERE x.tido = g_hd.tido AND (x.ago > g_hd.ago OR (x.ago = g_hd.ago AND x.rowid <= g_hd.rowid))));
UPDATE g_hd SET tidopa = CASE m % 2 WHEN 0 THEN 'GRC' ELSE 'OCC' END,
 nudopa = (SELECT x.nudo FROM g_hd AS x WHERE x.m = g_hd.m AND x.s = g_hd.s AND x.tido = CASE g_hd.m % 2 WHEN 0 THEN 'GRC' ELSE 'OCC' END) WHERE tido = 'FCC';
UPDATE g_hd SET tidopa = 'OCC', nudopa = (SELECT x.nudo FROM g_hd AS x WHERE x.m = g_hd.m AND x.s = g_hd.s AND x.tido = 'OCC') WHERE tido = 'GRC';
INSERT INTO MAEEDO (EMPRESA, TIDO, NUDO, ENDO, ENDOFI, SUDO, KOFUDO, FEEMDO)
 SELECT '01', tido, nudo, endo, endo, kosu, kofu, datetime('now', 'start of day', '-' || ago || ' days') FROM g_hd JOIN g_su USING (b) ORDER BY ago DESC, g_hd.rowid;
INSERT INTO MAEDDO (IDMAEEDO, EMPRESA, TIDO, NUDO, NULIDO, ENDO, ENDOFI, SULIDO, BOSULIDO, KOFULIDO, TIPR, KOPRCT, NOKOPR, ALTERNAT, UD01PR, UD02PR, CAPRCO1, CAPRCO2, CAPRAD1, CAPREX1, VANELI, FEEMLI, TIDOPA, NUDOPA)
 SELECT e.IDMAEEDO, '01', h.tido, h.nudo, printf('%05d', p.i), h.endo, h.endo, su.kosu, su.kobo, h.kofu, 'FPN', p.kopr, pr.NOKOPR, '', pr.UD01PR, pr.UD02PR, q.c, q.c * pr.RLUD,
  CASE WHEN h.tido = 'OCC' OR (h.tido = 'FCC' AND h.tidopa = 'GRC') THEN 0 ELSE q.c END, 0,
  q.c * CASE WHEN h.tido IN ('FCV', 'BLV') THEN round(p.cost * 1.5) ELSE p.cost END, e.FEEMDO, h.tidopa, h.nudopa
 FROM g_hd AS h JOIN g_su AS su USING (b) JOIN MAEEDO AS e ON e.TIDO = h.tido AND e.NUDO = h.nudo
 JOIN g_pr AS p ON (h.tido IN ('FCV', 'BLV') AND p.kopr <> 'EL0004' AND (h.tido = 'FCV' OR p.i % 3 = 0)) OR (h.tido IN ('OCC', 'GRC', 'FCC') AND p.sup = h.s)
 JOIN MAEPR AS pr ON pr.KOPR = p.kopr
 JOIN (SELECT h2.rowid AS hid, p2.i AS pi, CASE WHEN h2.tido IN ('FCV', 'BLV') THEN ((p2.i * 7 + h2.m * 3 + h2.b * 5) % 9) + 1 ELSE 10 + ((p2.i * 3 + h2.m) % 5) * 5 END AS c FROM g_hd AS h2, g_pr AS p2) AS q ON q.hid = h.rowid AND q.pi = p.i
 ORDER BY e.IDMAEEDO, p.i;
UPDATE MAEDDO SET VAIVLI = round(VANELI * 0.19), VABRLI = VANELI + round(VANELI * 0.19);
UPDATE MAEEDO SET VANEDO = (SELECT SUM(VANELI) FROM MAEDDO AS d WHERE d.IDMAEEDO = MAEEDO.IDMAEEDO), VAIVDO = (SELECT SUM(VAIVLI) FROM MAEDDO AS d WHERE d.IDMAEEDO = MAEEDO.IDMAEEDO),
 VABRDO = (SELECT SUM(VABRLI) FROM MAEDDO AS d WHERE d.IDMAEEDO = MAEEDO.IDMAEEDO);

-- supplier portal orders: 1005 is already an OCC (Cargado), 2001/2002 pending, 2003 has an unknown supplier, 2004 is voided
CREATE TEMP TABLE g_oc (nro INT, su TEXT, rut TEXT, fant TEXT, razon TEXT, ago INT, estado TEXT, lines TEXT, neto INT);
INSERT INTO g_oc VALUES
 (1005, '1001', '76111111-1', 'FERRETERIA INDUSTRIAL', 'FERRETERIA INDUSTRIAL SPA', 1, '', '<Producto><CodigoProducto>P-1001</CodigoProducto><CantidadProducto>10</CantidadProducto><TotalProducto>45000</TotalProducto><DescripcionProducto>MARTILLO 16OZ MANGO MADERA</DescripcionProducto><UnidadProducto>UN</UnidadProducto><MedidaProducto>UN</MedidaProducto><PrecioListaProducto>4500</PrecioListaProducto><DescuentoNormal1>0</DescuentoNormal1><DescuentoNormal2>0</DescuentoNormal2><DescuentoNormal3>0</DescuentoNormal3><DescuentoOferta1>0</DescuentoOferta1><DescuentoOferta2>0</DescuentoOferta2><PrecioFinalProducto>4500</PrecioFinalProducto></Producto>', 45000),
 (2001, '1002', '76111111-1', 'FERRETERIA INDUSTRIAL', 'FERRETERIA INDUSTRIAL SPA', 2, '', '<Producto><CodigoProducto>P-1002</CodigoProducto><CantidadProducto>12</CantidadProducto><TotalProducto>46800</TotalProducto><DescripcionProducto>ALICATE 8 PULGADAS</DescripcionProducto><UnidadProducto>UN</UnidadProducto><MedidaProducto>UN</MedidaProducto><PrecioListaProducto>3900</PrecioListaProducto><DescuentoNormal1>0</DescuentoNormal1><DescuentoNormal2>0</DescuentoNormal2><DescuentoNormal3>0</DescuentoNormal3><DescuentoOferta1>0</DescuentoOferta1><DescuentoOferta2>0</DescuentoOferta2><PrecioFinalProducto>3900</PrecioFinalProducto></Producto><Producto><CodigoProducto>P-1003</CodigoProducto><CantidadProducto>20</CantidadProducto><TotalProducto>50000</TotalProducto><DescripcionProducto>TORNILLO VOLC 6X1 X100</DescripcionProducto><UnidadProducto>CJ</UnidadProducto><MedidaProducto>CJ</MedidaProducto><PrecioListaProducto>2500</PrecioListaProducto><DescuentoNormal1>0</DescuentoNormal1><DescuentoNormal2>0</DescuentoNormal2><DescuentoNormal3>0</DescuentoNormal3><DescuentoOferta1>0</DescuentoOferta1><DescuentoOferta2>0</DescuentoOferta2><PrecioFinalProducto>2500</PrecioFinalProducto></Producto>', 96800),
 (2002, '1001', '76222222-2', 'DIELECTRICA', 'DISTRIBUIDORA ELECTRICA LTDA', 3, '', '<Producto><CodigoProducto>E-501</CodigoProducto><CantidadProducto>5</CantidadProducto><TotalProducto>190000</TotalProducto><DescripcionProducto>CABLE THHN 12AWG 100M</DescripcionProducto><UnidadProducto>RL</UnidadProducto><MedidaProducto>RL</MedidaProducto><PrecioListaProducto>38000</PrecioListaProducto><DescuentoNormal1>0</DescuentoNormal1><DescuentoNormal2>0</DescuentoNormal2><DescuentoNormal3>0</DescuentoNormal3><DescuentoOferta1>0</DescuentoOferta1><DescuentoOferta2>0</DescuentoOferta2><PrecioFinalProducto>38000</PrecioFinalProducto></Producto><Producto><CodigoProducto>E-503</CodigoProducto><CantidadProducto>50</CantidadProducto><TotalProducto>60000</TotalProducto><DescripcionProducto>AMPOLLETA LED 9W</DescripcionProducto><UnidadProducto>UN</UnidadProducto><MedidaProducto>UN</MedidaProducto><PrecioListaProducto>1200</PrecioListaProducto><DescuentoNormal1>0</DescuentoNormal1><DescuentoNormal2>0</DescuentoNormal2><DescuentoNormal3>0</DescuentoNormal3><DescuentoOferta1>0</DescuentoOferta1><DescuentoOferta2>0</DescuentoOferta2><PrecioFinalProducto>1200</PrecioFinalProducto></Producto>', 250000),
 (2003, '1003', '88888888-8', 'COMERCIAL NUEVA', 'COMERCIAL NUEVA LTDA', 4, '', '<Producto><CodigoProducto>X-1</CodigoProducto><CantidadProducto>3</CantidadProducto><TotalProducto>30000</TotalProducto><DescripcionProducto>PRODUCTO NUEVO</DescripcionProducto><UnidadProducto>UN</UnidadProducto><MedidaProducto>UN</MedidaProducto><PrecioListaProducto>10000</PrecioListaProducto><DescuentoNormal1>0</DescuentoNormal1><DescuentoNormal2>0</DescuentoNormal2><DescuentoNormal3>0</DescuentoNormal3><DescuentoOferta1>0</DescuentoOferta1><DescuentoOferta2>0</DescuentoOferta2><PrecioFinalProducto>10000</PrecioFinalProducto></Producto>', 30000),
 (2004, '1003', '76333333-3', 'PINTURAS DEL SUR', 'PINTURAS DEL SUR S.A.', 5, 'A', '<Producto><CodigoProducto>PS-10</CodigoProducto><CantidadProducto>8</CantidadProducto><TotalProducto>119920</TotalProducto><DescripcionProducto>LATEX BLANCO GL</DescripcionProducto><UnidadProducto>GL</UnidadProducto><MedidaProducto>GL</MedidaProducto><PrecioListaProducto>14990</PrecioListaProducto><DescuentoNormal1>0</DescuentoNormal1><DescuentoNormal2>0</DescuentoNormal2><DescuentoNormal3>0</DescuentoNormal3><DescuentoOferta1>0</DescuentoOferta1><DescuentoOferta2>0</DescuentoOferta2><PrecioFinalProducto>14990</PrecioFinalProducto></Producto>', 119920);
INSERT INTO MAEEOC (NroOrdenCompra, Sucursal, IdSucursalCliente, RutProveedor, CodigoProveedor, FechaIngreso, Neto, Iva, Total, NombreFantasia, RazonSocial, XML, Estado)
 SELECT nro, s.NOKOSU, su, rut, printf('%08d', CAST(substr(rut, 1, instr(rut, '-') - 1) AS INT)), datetime('now', 'start of day', '-' || ago || ' days'), neto, round(neto * 0.19), neto + round(neto * 0.19), fant, razon,
  '<OrdenCompra><NroOrdenCompra>' || nro || '</NroOrdenCompra><TipoOrdenCompra>N</TipoOrdenCompra><FechaIngreso>' || strftime('%d-%m-%Y', 'now', '-' || ago || ' days') || '</FechaIngreso><Neto>' || neto ||
  '</Neto><Iva>' || CAST(round(neto * 0.19) AS INT) || '</Iva><Total>' || CAST(neto + round(neto * 0.19) AS INT) || '</Total><CondicionPago><Plazo>30</Plazo></CondicionPago><Sucursal><IdSucursalCliente>' || su ||
  '</IdSucursalCliente><NombreSucursal>' || s.NOKOSU || '</NombreSucursal><DireccionSucursal>AV. PRINCIPAL 100</DireccionSucursal><Ciudad>' || substr(s.NOKOSU, instr(s.NOKOSU, ' ') + 1) ||
  '</Ciudad><Comuna>CENTRO</Comuna></Sucursal><Proveedor><RutProveedor>' || rut || '</RutProveedor><NombreFantasia>' || fant || '</NombreFantasia><RazonSocial>' || razon ||
  '</RazonSocial></Proveedor><Detalle>' || lines || '</Detalle></OrdenCompra>', estado
 FROM g_oc JOIN TABSU AS s ON s.URBANIZ = g_oc.su;
DROP TABLE g_pr; DROP TABLE g_su; DROP TABLE g_en; DROP TABLE g_hd; DROP TABLE g_oc;

-- History records for PruebasFichaHistorica: nothing in the code writes them.
INSERT INTO tbl_fichahistorica (id_fichahistorica, status) VALUES
   ('FH-A', 'ABIERTA'), ('FH-B', 'CERRADA');
INSERT INTO tbl_fichahistoricadet (id_fichahistoricadet, id_fichahistorica, detalle, status) VALUES
   ('FD-A1', 'FH-A', 'Alta de tarjeta', 'ABIERTA'),
   ('FD-A2', 'FH-A', 'Cambio de correo', 'CERRADA'),
   ('FD-B1', 'FH-B', 'Baja de tarjeta', 'CERRADA');

-- Companies for PruebasCompaniasOleDb: nothing in the code writes them.
INSERT INTO companias.companias (numcia, nomcia) VALUES ('001', 'Compania Norte'), ('002', 'Compania Sur');

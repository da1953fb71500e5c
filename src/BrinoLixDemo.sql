-- BrinoLix demo database: run after BrinoLix.sql to make Base\BrinoLixDemo.accdb, the database
-- that the first run's 'SÓLO QUIERO PROBAR' button copies. A made-up company, a few customers,
-- suppliers and articles.

INSERT INTO CONFI_VERTICAL (GRUPO,CLAVE,VALOR1,VALOR2,COMENTARIO,TIPO,POR_DEFECTO) VALUES
 ('DATOS EMPRESA','EMPRESA','COMERCIAL DEMO S.L.','','','TEXT',''),
 ('DATOS EMPRESA','CIF','B00000000','','','TEXT',''),
 ('DATOS EMPRESA','DIRECCION','CALLE MAYOR 1','','','TEXT',''),
 ('DATOS EMPRESA','LOCALIDAD','VILLADEMO','','','TEXT',''),
 ('DATOS EMPRESA','PROVINCIA','MADRID','','','TEXT',''),
 ('DATOS EMPRESA','CP','28000','','','TEXT',''),
 ('DATOS EMPRESA','TELEFONO','910000000','','','TEXT',''),
 ('DATOS EMPRESA','CORREO ELECTRONICO','demo@example.com','','','TEXT','');

INSERT INTO CLIENTES (Nif,NombreRazon,NombreComercial,Telefono,Direccion,Localidad,Postal,Provincia,Correo) VALUES
 ('00000001R','ANA GARCIA LOPEZ','','600000001','CALLE LUNA 3','VILLADEMO','28000','MADRID','ana@example.com'),
 ('00000002W','JUAN PEREZ RUIZ','','600000002','CALLE SOL 5','VILLADEMO','28000','MADRID','juan@example.com'),
 ('B00000001','TALLERES EJEMPLO S.L.','TALLERES EJEMPLO','910000001','AVENIDA PRINCIPAL 10','VILLADEMO','28000','MADRID','taller@example.com');

INSERT INTO PROVEEDORES (Nif,NombreRazon,NombreComercial,Telefono,Direccion,Localidad,Postal,Provincia,Correo) VALUES
 ('B00000002','DISTRIBUCIONES MODELO S.A.','DISMODELO','910000002','POLIGONO NORTE 2','VILLADEMO','28000','MADRID','pedidos@example.com'),
 ('B00000003','SUMINISTROS PRUEBA S.L.','SUMIPRUEBA','910000003','POLIGONO SUR 4','VILLADEMO','28000','MADRID','ventas@example.com');

INSERT INTO ALMACEN (Codigo,Descripcion,Stock,PVP1,PVP2,PVP3,PVP4,PC,IgicVenta,IgicCompra,ControlStock,StockMinimo,Tipo) VALUES
 ('0001','BOLIGRAFO AZUL',100,1.5,1.4,1.3,1.2,0.6,21,21,1,10,0),
 ('0002','CUADERNO A4',50,3.2,3,2.8,2.6,1.5,21,21,1,5,0),
 ('0003','CARPETA CARTON',30,2.5,2.3,2.1,2,1,21,21,1,5,0),
 ('0004','LIBRO DE CONSULTA',10,25,25,25,25,15,4,4,1,2,0),
 ('0005','ENCUADERNACION',0,6,6,6,6,0,21,21,0,0,1);

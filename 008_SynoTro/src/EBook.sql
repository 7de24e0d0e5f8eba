CREATE TABLE EBOOKP (PREFIJO int, NOMBRE nvarchar(30), UNIDAD nvarchar(10), PRECIO float, FECHA datetime, DESCRIPCIO ntext, TOTALMN float);
CREATE TABLE EBOOKF (PREF int, NOMBRE nvarchar(30), PREFCOMP int, COMPONENTE nvarchar(30), CANTIDAD float, CLAVENUM float, NOELE float, RENDTO float, TIPOREND nvarchar(1), EXPRESION nvarchar(100), COSTO float, IMPORTE float);

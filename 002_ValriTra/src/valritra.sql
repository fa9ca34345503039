-- Schema of the valritra database (MySQL/MariaDB): the companies and their download requests.
CREATE TABLE IF NOT EXISTS tb_empresas (
  id_empresa INT NOT NULL PRIMARY KEY,
  rfc VARCHAR(13),
  razon_social VARCHAR(255),
  clave_ciec TEXT,
  pfx MEDIUMTEXT,
  passphrase TEXT
);
-- clave_ciec and passphrase hold the program's encrypted text (a database made before needs this).
ALTER TABLE tb_empresas MODIFY clave_ciec TEXT, MODIFY passphrase TEXT;

CREATE TABLE IF NOT EXISTS tb_solicitudes (
  id_solicitud VARCHAR(50) NOT NULL PRIMARY KEY,
  rfc VARCHAR(13),
  estado VARCHAR(255),
  fecha_solicitud DATETIME,
  tipo VARCHAR(20),
  fecha_inicial VARCHAR(20),
  fecha_final VARCHAR(20),
  cfdis VARCHAR(20),
  verificacion VARCHAR(50),
  descargado TINYINT(1) NOT NULL DEFAULT 0
);

-- Base réplica (appSetting DBReplica de web.config: samm_replica, que crea stubs/sqlserver/mariadb.sh): la copia de las
-- líneas de documento con el código de inventario de su catálogo y la marca Enviar ('True' / 'False', como la escribe el
-- servicio); el servicio elementosParaConsultar (WebService.asmx) lee los códigos marcados y quita la marca. Quien llena
-- la réplica está fuera de la aplicación.
CREATE TABLE samm_replica.doc_itemdocumento LIKE doc_itemDocumento;
ALTER TABLE samm_replica.doc_itemdocumento ADD `codigoInventario` varchar(255) NULL, ADD `Enviar` varchar(5) NOT NULL DEFAULT 'False';

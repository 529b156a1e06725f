-- Rutinas (procedimientos y funciones) que llama el código, en su forma más simple.
DELIMITER //

-- Nombre del archivo PDF de un documento: prefijo-numero (exec _nombreArchivoExportar <id>).
CREATE PROCEDURE `_nombreArchivoExportar`(IN p_doc INT)
BEGIN
  SELECT CONCAT(COALESCE(prefijo, ''), '-', COALESCE(documento_numero, 0)) AS nombrePDF FROM doc_documento WHERE id = p_doc;
END //

-- Nombre de equipo armado con serial, modelo y marca (el sitio lo reescribe con ALTER PROCEDURE según la configuración).
CREATE PROCEDURE `sel_equ_CMM`(IN p_id_catalogo_equipo INT)
BEGIN
  SELECT CONCAT(CASE WHEN COALESCE(e.equipo_serial, '') = '' THEN '' ELSE CONCAT('[', e.equipo_serial, ']') END,
                CASE WHEN COALESCE(c.`catalogo.equipo`, '') = '' THEN '' ELSE CONCAT('[', c.`catalogo.equipo`, ']') END,
                CASE WHEN COALESCE(m.marca, '') = '' THEN '' ELSE CONCAT('[', m.marca, ']') END) AS equipo, e.id
  FROM equ_equipo e INNER JOIN `cat_catalogo.equipo` c ON c.id = e.`id_catalogo.equipo` LEFT JOIN cat_marca m ON m.id = c.id_marca
  WHERE c.id = p_id_catalogo_equipo;
END //

CREATE PROCEDURE `sel_equ_CMM_general`(IN p_id_equipo INT)
BEGIN
  SELECT CONCAT(CASE WHEN COALESCE(e.equipo_serial, '') = '' THEN '' ELSE CONCAT('[', e.equipo_serial, ']') END,
                CASE WHEN COALESCE(c.`catalogo.equipo`, '') = '' THEN '' ELSE CONCAT('[', c.`catalogo.equipo`, ']') END,
                CASE WHEN COALESCE(m.marca, '') = '' THEN '' ELSE CONCAT('[', m.marca, ']') END) AS equipo
  FROM equ_equipo e LEFT JOIN `cat_catalogo.equipo` c ON c.id = e.`id_catalogo.equipo` LEFT JOIN cat_marca m ON m.id = c.id_marca
  WHERE e.id = p_id_equipo;
END //

CREATE PROCEDURE `sel_equ_CMM_Actualizar`(IN p_id_equipo INT)
BEGIN
  CALL sel_equ_CMM_general(p_id_equipo);
END //

-- Actividades de la OT para el reporte unificado: los ítems de la OT que son actividades.
CREATE PROCEDURE `_actividadesReporteUnificado`(IN p_idot INT, IN p_tipo INT, IN p_eid VARCHAR(10), IN p_usuario INT)
BEGIN
  SELECT i.id, a.id AS idCatalogo, REPLACE(REPLACE(COALESCE(a.`catalogo.actividad`, c.catalogo, ''), '"', ''), '''', '') AS textoDescripcion,
         c.codigoInventario, COALESCE(f.familia, '') AS categoria, i.cantidadPlaneado, i.cantidadEjecutado
  FROM doc_itemDocumento i INNER JOIN `cat_catalogo.actividad` a ON a.id = i.id_catalogo INNER JOIN cat_catalogo c ON c.id = a.id
  LEFT JOIN gen_familia f ON f.id = c.id_familia
  WHERE i.id_documento = p_idot AND i.active = 1
  ORDER BY i.id;
END //

-- Fecha del lunes (p_inicio = '1') o del domingo (otro valor) de la semana ISO p_semana del año de p_fecha.
CREATE FUNCTION `f_dat_fechasemana`(p_fecha DATETIME, p_semana INT, p_inicio CHAR(1)) RETURNS DATETIME DETERMINISTIC
BEGIN
  DECLARE l_lunes DATE;
  -- lunes de la semana ISO 1: el lunes de la semana que contiene el 4 de enero
  SET l_lunes = DATE_SUB(MAKEDATE(YEAR(p_fecha), 4), INTERVAL WEEKDAY(MAKEDATE(YEAR(p_fecha), 4)) DAY);
  SET l_lunes = DATE_ADD(l_lunes, INTERVAL (p_semana - 1) WEEK);
  IF p_inicio = '1' THEN RETURN l_lunes; END IF;
  RETURN DATE_ADD(l_lunes, INTERVAL 6 DAY);
END //

-- Horómetro registrado al cerrar la OT: el de la trazabilidad del equipo de la OT ligada a ella (0 si no hay, o sin OT).
CREATE FUNCTION `f_horometroservicio`(p_id_ot INT) RETURNS DOUBLE READS SQL DATA
BEGIN
  RETURN COALESCE((SELECT t.horometro FROM equ_trazabilidad t WHERE p_id_ot > 0 AND t.id_documento = p_id_ot AND t.active = 1 ORDER BY t.fecha_ff DESC, t.id DESC LIMIT 1), 0);
END //

-- Horómetro de una visita fija: el de la visita, o el de la OT que la atendió.
CREATE FUNCTION `f_horometrovisita`(p_id_visita INT) RETURNS DOUBLE READS SQL DATA
BEGIN
  DECLARE l_horometro DOUBLE;
  DECLARE l_ot INT;
  SELECT horometro, `id_documento.ot` INTO l_horometro, l_ot FROM cnt_visitaFija WHERE id = p_id_visita;
  IF COALESCE(l_horometro, 0) <> 0 THEN RETURN l_horometro; END IF;
  RETURN COALESCE(f_horometroservicio(l_ot), 0);
END //

-- Fecha desde la que se factura un adicional (catálogo) de un alquiler: el fin de su última liquidación (NULL sin liquidar).
CREATE FUNCTION `f_dat_fechainicioFacturado`(p_id_alquiler INT, p_id_catalogo INT) RETURNS DATETIME READS SQL DATA
BEGIN
  RETURN (SELECT MAX(l.fechaFin_fh) FROM alq_detalleLiquidacion l INNER JOIN doc_itemDocumento i ON i.id = l.id_itemDocumento_origen
          WHERE i.id_documento = p_id_alquiler AND i.id_catalogo = p_id_catalogo AND i.active = 1 AND l.active = 1);
END //

-- Tipo de documento de un documento guardado con su subtipo y sin tipo: el del subtipo (las pantallas y docsSamm
-- guardan el subtipo; los filtros del sitio leen doc_documento.id_tipoDocumento).
CREATE TRIGGER `doc_documento_tipo_ins` BEFORE INSERT ON `doc_documento` FOR EACH ROW
BEGIN
  IF COALESCE(NEW.id_tipoDocumento, 0) = 0 AND COALESCE(NEW.id_subtipoDocumento, 0) > 0 THEN
    SET NEW.id_tipoDocumento = (SELECT id_tipoDocumento FROM doc_subtipoDocumento WHERE id = NEW.id_subtipoDocumento);
  END IF;
END //

CREATE TRIGGER `doc_documento_tipo_upd` BEFORE UPDATE ON `doc_documento` FOR EACH ROW
BEGIN
  IF COALESCE(NEW.id_tipoDocumento, 0) = 0 AND COALESCE(NEW.id_subtipoDocumento, 0) > 0 THEN
    SET NEW.id_tipoDocumento = (SELECT id_tipoDocumento FROM doc_subtipoDocumento WHERE id = NEW.id_subtipoDocumento);
  END IF;
END //

DELIMITER ;

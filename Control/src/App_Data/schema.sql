-- Control: tables, catalogues and stored procedures of the web application (MariaDB).
-- Load into an empty database:  mariadb --default-character-set=utf8mb4 Control < schema.sql
-- Every procedure takes positional values; values not sent are NULL.
SET NAMES utf8mb4;

-- ---------------------------------------------------------------- tables

CREATE TABLE Usuarios (
    Id                INT AUTO_INCREMENT PRIMARY KEY,
    CorreoElectronico VARCHAR(150) NOT NULL UNIQUE,
    Password          VARCHAR(500) NOT NULL,
    Telefono          VARCHAR(50)  NOT NULL DEFAULT '',
    Nombres           VARCHAR(200) NOT NULL DEFAULT '',
    Fecha             DATETIME     NOT NULL,
    Rol_Id            INT          NOT NULL,
    Token             VARCHAR(500) NULL
);

CREATE TABLE Cuentas (
    Id         INT PRIMARY KEY,
    Nom_Cuenta VARCHAR(100) NOT NULL UNIQUE
);

CREATE TABLE TiposGasto (
    Id       INT PRIMARY KEY,
    Concepto VARCHAR(100) NOT NULL
);

CREATE TABLE Anios (
    Id  INT PRIMARY KEY,
    Año SMALLINT NOT NULL
);

CREATE TABLE Meses (
    IdMes SMALLINT PRIMARY KEY,
    Mes   VARCHAR(20) NOT NULL
);

CREATE TABLE Dias (
    IdMes SMALLINT NOT NULL,
    Dia   SMALLINT NOT NULL,
    PRIMARY KEY (IdMes, Dia)
);

-- IdSubTransaccion: part of a larger movement the row belongs to (0: none).
CREATE TABLE Gastos (
    IdGasto          INT AUTO_INCREMENT PRIMARY KEY,
    Año              SMALLINT      NOT NULL,
    Mes              SMALLINT      NOT NULL,
    Día              SMALLINT      NOT NULL,
    Nom_Cuenta       VARCHAR(100)  NOT NULL,
    Concepto         VARCHAR(200)  NOT NULL,
    Importe          DECIMAL(18,2) NOT NULL,
    Nota             VARCHAR(500)  NULL,
    IdSubTransaccion INT           NOT NULL DEFAULT 0
);

CREATE TABLE Ingresos (
    IdIngreso        INT AUTO_INCREMENT PRIMARY KEY,
    Año              SMALLINT      NOT NULL,
    Mes              SMALLINT      NOT NULL,
    Día              SMALLINT      NOT NULL,
    Nom_Cuenta       VARCHAR(100)  NOT NULL,
    Concepto         VARCHAR(200)  NOT NULL,
    Importe          DECIMAL(18,2) NOT NULL,
    Nota             VARCHAR(500)  NULL,
    IdSubTransaccion INT           NOT NULL DEFAULT 0
);

CREATE TABLE Transferencias (
    IdTransferencia    INT AUTO_INCREMENT PRIMARY KEY,
    Año                SMALLINT      NOT NULL,
    Mes                SMALLINT      NOT NULL,
    Día                SMALLINT      NOT NULL,
    Nom_Cuenta_Origen  VARCHAR(100)  NOT NULL,
    Nom_Cuenta_Destino VARCHAR(100)  NOT NULL,
    Concepto           VARCHAR(200)  NOT NULL,
    Importe            DECIMAL(18,2) NOT NULL,
    Nota               VARCHAR(500)  NULL,
    IdSubTransaccion   INT           NOT NULL DEFAULT 0
);

-- Quiniela loads: one header per uploaded file, one detail row per match.
CREATE TABLE CargaEnc (
    Id_Fol_Carga INT PRIMARY KEY,
    Ruta_Archivo VARCHAR(500) NOT NULL,
    Fecha        DATETIME     NOT NULL,
    Procesado    BIT          NOT NULL DEFAULT 0
);

CREATE TABLE CargaDet (
    Id_Cnsc_CargaDet   INT AUTO_INCREMENT PRIMARY KEY,
    Id_Fol_Carga       INT          NOT NULL,
    NumeroJornada      VARCHAR(50)  NOT NULL,
    NombreParticipante VARCHAR(200) NOT NULL,
    Cnsc               INT          NOT NULL,
    Dia                VARCHAR(50)  NOT NULL,
    Horario            VARCHAR(50)  NOT NULL,
    Equipo_Local       VARCHAR(100) NOT NULL,
    Marcador_Local     INT          NOT NULL,
    Marcador_Visitante INT          NOT NULL,
    Equipo_Visitante   VARCHAR(100) NOT NULL,
    Estadio            VARCHAR(100) NOT NULL,
    Cadena             VARCHAR(100) NOT NULL,
    FOREIGN KEY (Id_Fol_Carga) REFERENCES CargaEnc (Id_Fol_Carga)
);

-- ---------------------------------------------------------------- catalogues

INSERT INTO Meses (IdMes, Mes) VALUES
    (1, 'Enero'), (2, 'Febrero'), (3, 'Marzo'), (4, 'Abril'), (5, 'Mayo'), (6, 'Junio'),
    (7, 'Julio'), (8, 'Agosto'), (9, 'Septiembre'), (10, 'Octubre'), (11, 'Noviembre'), (12, 'Diciembre');

-- Days of each month (February with 29 for leap years).
INSERT INTO Dias (IdMes, Dia)
WITH RECURSIVE n (d) AS (SELECT 1 UNION ALL SELECT d + 1 FROM n WHERE d < 31)
SELECT m.IdMes, n.d FROM Meses m JOIN n
WHERE n.d <= CASE WHEN m.IdMes = 2 THEN 29 WHEN m.IdMes IN (4, 6, 9, 11) THEN 30 ELSE 31 END;

INSERT INTO Anios (Id, Año)
WITH RECURSIVE n (a) AS (SELECT 2015 UNION ALL SELECT a + 1 FROM n WHERE a < 2035)
SELECT a - 2014, a FROM n;

INSERT INTO TiposGasto (Id, Concepto) VALUES
    (1, 'Alimentos'), (2, 'Transporte'), (3, 'Servicios'), (4, 'Renta'), (5, 'Salud'),
    (6, 'Educación'), (7, 'Entretenimiento'), (8, 'Ropa'), (9, 'Otros');

INSERT INTO Cuentas (Id, Nom_Cuenta) VALUES
    (1, 'Efectivo'), (2, 'Banco'), (3, 'Tarjeta de crédito'), (4, 'Ahorro');

-- ---------------------------------------------------------------- procedures

DELIMITER //

-- Accion: LT all, BI/BC/BP exists (by Id / by e-mail / by e-mail and password: one row, 1 or 0),
-- LU by Id, LC by e-mail, LK by token, I insert, U update (by Id, or by e-mail when Id is 0/NULL), D delete.
CREATE PROCEDURE Usuarios_pUP (
    IN Accion            VARCHAR(5),
    IN CorreoElectronico VARCHAR(150),
    IN Password          VARCHAR(500),
    IN Telefono          VARCHAR(50),
    IN Nombres           VARCHAR(200),
    IN Rol_Id            INT,
    IN Token             VARCHAR(500),
    IN Id                INT)
BEGIN
    DECLARE Existe INT DEFAULT 0;
    CASE Accion
    WHEN 'LT' THEN
        SELECT u.Id, u.CorreoElectronico, u.Password, u.Telefono, u.Nombres, u.Fecha, u.Rol_Id, u.Token
        FROM Usuarios u ORDER BY u.Id;
    WHEN 'BI' THEN
        IF EXISTS (SELECT 1 FROM Usuarios u WHERE u.Id = Id) THEN SET Existe = 1; END IF;
        SELECT Existe;
    WHEN 'BC' THEN
        IF EXISTS (SELECT 1 FROM Usuarios u WHERE u.CorreoElectronico = CorreoElectronico) THEN SET Existe = 1; END IF;
        SELECT Existe;
    WHEN 'BP' THEN
        IF EXISTS (SELECT 1 FROM Usuarios u
                   WHERE u.CorreoElectronico = CorreoElectronico AND u.Password = Password) THEN SET Existe = 1; END IF;
        SELECT Existe;
    WHEN 'LU' THEN
        SELECT u.Id, u.CorreoElectronico, u.Password, u.Telefono, u.Nombres, u.Fecha, u.Rol_Id, u.Token
        FROM Usuarios u WHERE u.Id = Id;
    WHEN 'LC' THEN
        SELECT u.Id, u.CorreoElectronico, u.Password, u.Telefono, u.Nombres, u.Fecha, u.Rol_Id, u.Token
        FROM Usuarios u WHERE u.CorreoElectronico = CorreoElectronico;
    WHEN 'LK' THEN
        SELECT u.Id, u.CorreoElectronico, u.Password, u.Telefono, u.Nombres, u.Fecha, u.Rol_Id, u.Token
        FROM Usuarios u WHERE u.Token = Token;
    WHEN 'I' THEN
        INSERT INTO Usuarios (CorreoElectronico, Password, Telefono, Nombres, Fecha, Rol_Id, Token)
        VALUES (CorreoElectronico, Password, IFNULL(Telefono, ''), IFNULL(Nombres, ''), NOW(), Rol_Id, Token);
    WHEN 'U' THEN
        IF IFNULL(Id, 0) > 0 THEN
            UPDATE Usuarios u SET u.CorreoElectronico = CorreoElectronico, u.Password = Password,
                u.Telefono = IFNULL(Telefono, ''), u.Nombres = IFNULL(Nombres, ''), u.Rol_Id = Rol_Id, u.Token = Token
            WHERE u.Id = Id;
        ELSE
            UPDATE Usuarios u SET u.Password = Password,
                u.Telefono = IFNULL(Telefono, ''), u.Nombres = IFNULL(Nombres, ''), u.Rol_Id = Rol_Id, u.Token = Token
            WHERE u.CorreoElectronico = CorreoElectronico;
        END IF;
    WHEN 'D' THEN
        DELETE FROM Usuarios WHERE Usuarios.Id = Id;
    ELSE
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Usuarios_pUP: acción no válida';
    END CASE;
END //

-- Accion: LT all, LS search (Busqueda in account, concept or note), LG by Id, I insert, U update, D delete.
CREATE PROCEDURE Gasto_pUP (
    IN Accion     VARCHAR(5),
    IN Busqueda   VARCHAR(200),
    IN Año        SMALLINT,
    IN Mes        SMALLINT,
    IN Día        SMALLINT,
    IN Nom_Cuenta VARCHAR(100),
    IN Concepto   VARCHAR(200),
    IN Importe    DECIMAL(18,2),
    IN Nota       VARCHAR(500),
    IN Id         INT)
BEGIN
    IF Accion IN ('I', 'U') AND NOT EXISTS (SELECT 1 FROM Cuentas c WHERE c.Nom_Cuenta = Nom_Cuenta) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'La cuenta no existe';
    END IF;
    CASE Accion
    WHEN 'LT' THEN
        SELECT g.IdGasto, g.Nom_Cuenta, g.Año, g.Mes, g.Día, g.Concepto, g.Importe, g.Nota, g.IdSubTransaccion
        FROM Gastos g ORDER BY g.Año, g.Mes, g.Día, g.IdGasto;
    WHEN 'LS' THEN
        SELECT g.IdGasto, g.Nom_Cuenta, g.Año, g.Mes, g.Día, g.Concepto, g.Importe, g.Nota, g.IdSubTransaccion
        FROM Gastos g
        WHERE g.Nom_Cuenta LIKE CONCAT('%', Busqueda, '%') OR g.Concepto LIKE CONCAT('%', Busqueda, '%')
           OR g.Nota LIKE CONCAT('%', Busqueda, '%')
        ORDER BY g.Año, g.Mes, g.Día, g.IdGasto;
    WHEN 'LG' THEN
        SELECT g.IdGasto, g.Nom_Cuenta, g.Año, g.Mes, g.Día, g.Concepto, g.Importe, g.Nota, g.IdSubTransaccion
        FROM Gastos g WHERE g.IdGasto = Id;
    WHEN 'I' THEN
        INSERT INTO Gastos (Año, Mes, Día, Nom_Cuenta, Concepto, Importe, Nota)
        VALUES (Año, Mes, Día, Nom_Cuenta, Concepto, Importe, Nota);
    WHEN 'U' THEN
        UPDATE Gastos g SET g.Año = Año, g.Mes = Mes, g.Día = Día, g.Nom_Cuenta = Nom_Cuenta,
            g.Concepto = Concepto, g.Importe = Importe, g.Nota = Nota
        WHERE g.IdGasto = Id;
    WHEN 'D' THEN
        DELETE FROM Gastos WHERE Gastos.IdGasto = Id;
    ELSE
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Gasto_pUP: acción no válida';
    END CASE;
END //

-- Accion: LT all, LB search (Busqueda in account, concept or note), LG by Id, I insert, U update, D delete.
CREATE PROCEDURE Ingreso_pUP (
    IN Accion     VARCHAR(5),
    IN Busqueda   VARCHAR(200),
    IN Año        SMALLINT,
    IN Mes        SMALLINT,
    IN Día        SMALLINT,
    IN Nom_Cuenta VARCHAR(100),
    IN Concepto   VARCHAR(200),
    IN Importe    DECIMAL(18,2),
    IN Nota       VARCHAR(500),
    IN Id         INT)
BEGIN
    IF Accion IN ('I', 'U') AND NOT EXISTS (SELECT 1 FROM Cuentas c WHERE c.Nom_Cuenta = Nom_Cuenta) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'La cuenta no existe';
    END IF;
    CASE Accion
    WHEN 'LT' THEN
        SELECT i.IdIngreso, i.Nom_Cuenta, i.Año, i.Mes, i.Día, i.Concepto, i.Importe, i.Nota, i.IdSubTransaccion
        FROM Ingresos i ORDER BY i.Año, i.Mes, i.Día, i.IdIngreso;
    WHEN 'LB' THEN
        SELECT i.IdIngreso, i.Nom_Cuenta, i.Año, i.Mes, i.Día, i.Concepto, i.Importe, i.Nota, i.IdSubTransaccion
        FROM Ingresos i
        WHERE i.Nom_Cuenta LIKE CONCAT('%', Busqueda, '%') OR i.Concepto LIKE CONCAT('%', Busqueda, '%')
           OR i.Nota LIKE CONCAT('%', Busqueda, '%')
        ORDER BY i.Año, i.Mes, i.Día, i.IdIngreso;
    WHEN 'LG' THEN
        SELECT i.IdIngreso, i.Nom_Cuenta, i.Año, i.Mes, i.Día, i.Concepto, i.Importe, i.Nota, i.IdSubTransaccion
        FROM Ingresos i WHERE i.IdIngreso = Id;
    WHEN 'I' THEN
        INSERT INTO Ingresos (Año, Mes, Día, Nom_Cuenta, Concepto, Importe, Nota)
        VALUES (Año, Mes, Día, Nom_Cuenta, Concepto, Importe, Nota);
    WHEN 'U' THEN
        UPDATE Ingresos i SET i.Año = Año, i.Mes = Mes, i.Día = Día, i.Nom_Cuenta = Nom_Cuenta,
            i.Concepto = Concepto, i.Importe = Importe, i.Nota = Nota
        WHERE i.IdIngreso = Id;
    WHEN 'D' THEN
        DELETE FROM Ingresos WHERE Ingresos.IdIngreso = Id;
    ELSE
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Ingreso_pUP: acción no válida';
    END CASE;
END //

-- Accion: LT all, LB search (Busqueda in accounts, concept or note), LG by Id, I insert, U update, D delete.
CREATE PROCEDURE Transferencia_pUP (
    IN Accion             VARCHAR(5),
    IN Busqueda           VARCHAR(200),
    IN Año                SMALLINT,
    IN Mes                SMALLINT,
    IN Día                SMALLINT,
    IN Nom_Cuenta_Origen  VARCHAR(100),
    IN Nom_Cuenta_Destino VARCHAR(100),
    IN Concepto           VARCHAR(200),
    IN Importe            DECIMAL(18,2),
    IN Nota               VARCHAR(500),
    IN IdTransferencia    INT)
BEGIN
    IF Accion IN ('I', 'U') AND (NOT EXISTS (SELECT 1 FROM Cuentas c WHERE c.Nom_Cuenta = Nom_Cuenta_Origen)
                             OR NOT EXISTS (SELECT 1 FROM Cuentas c WHERE c.Nom_Cuenta = Nom_Cuenta_Destino)) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'La cuenta no existe';
    END IF;
    CASE Accion
    WHEN 'LT' THEN
        SELECT t.IdTransferencia, t.Nom_Cuenta_Origen, t.Nom_Cuenta_Destino, t.Año, t.Mes, t.Día,
               t.Concepto, t.Importe, t.Nota, t.IdSubTransaccion
        FROM Transferencias t ORDER BY t.Año, t.Mes, t.Día, t.IdTransferencia;
    WHEN 'LB' THEN
        SELECT t.IdTransferencia, t.Nom_Cuenta_Origen, t.Nom_Cuenta_Destino, t.Año, t.Mes, t.Día,
               t.Concepto, t.Importe, t.Nota, t.IdSubTransaccion
        FROM Transferencias t
        WHERE t.Nom_Cuenta_Origen LIKE CONCAT('%', Busqueda, '%') OR t.Nom_Cuenta_Destino LIKE CONCAT('%', Busqueda, '%')
           OR t.Concepto LIKE CONCAT('%', Busqueda, '%') OR t.Nota LIKE CONCAT('%', Busqueda, '%')
        ORDER BY t.Año, t.Mes, t.Día, t.IdTransferencia;
    WHEN 'LG' THEN
        SELECT t.IdTransferencia, t.Nom_Cuenta_Origen, t.Nom_Cuenta_Destino, t.Año, t.Mes, t.Día,
               t.Concepto, t.Importe, t.Nota, t.IdSubTransaccion
        FROM Transferencias t WHERE t.IdTransferencia = IdTransferencia;
    WHEN 'I' THEN
        INSERT INTO Transferencias (Año, Mes, Día, Nom_Cuenta_Origen, Nom_Cuenta_Destino, Concepto, Importe, Nota)
        VALUES (Año, Mes, Día, Nom_Cuenta_Origen, Nom_Cuenta_Destino, Concepto, Importe, Nota);
    WHEN 'U' THEN
        UPDATE Transferencias t SET t.Año = Año, t.Mes = Mes, t.Día = Día, t.Nom_Cuenta_Origen = Nom_Cuenta_Origen,
            t.Nom_Cuenta_Destino = Nom_Cuenta_Destino, t.Concepto = Concepto, t.Importe = Importe, t.Nota = Nota
        WHERE t.IdTransferencia = IdTransferencia;
    WHEN 'D' THEN
        DELETE FROM Transferencias WHERE Transferencias.IdTransferencia = IdTransferencia;
    ELSE
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Transferencia_pUP: acción no válida';
    END CASE;
END //

-- Accion: A years, M months, D days of month IdMes, TG expense types, TC accounts, FC quiniela load folios.
CREATE PROCEDURE CargaCombos_pUP (
    IN Accion VARCHAR(5),
    IN IdMes  SMALLINT)
BEGIN
    CASE Accion
    WHEN 'A' THEN
        SELECT a.Id, a.Año FROM Anios a ORDER BY a.Año;
    WHEN 'M' THEN
        SELECT m.IdMes, m.Mes FROM Meses m ORDER BY m.IdMes;
    WHEN 'D' THEN
        SELECT d.Dia AS IdDia, d.Dia FROM Dias d WHERE d.IdMes = IdMes ORDER BY d.Dia;
    WHEN 'TG' THEN
        SELECT t.Id, t.Concepto FROM TiposGasto t ORDER BY t.Id;
    WHEN 'TC' THEN
        SELECT c.Id, c.Nom_Cuenta FROM Cuentas c ORDER BY c.Id;
    WHEN 'FC' THEN
        SELECT e.Id_Fol_Carga AS Id, e.Id_Fol_Carga AS Folio FROM CargaEnc e ORDER BY e.Id_Fol_Carga;
    ELSE
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'CargaCombos_pUP: acción no válida';
    END CASE;
END //

-- Accion: F next folio, IE header (folio, file path), ID one detail row of a folio, DC detail rows of a folio,
-- LC loads not yet processed (with their first detail's jornada and participant), PC mark a folio processed.
CREATE PROCEDURE CargaArchivos_pUP (
    IN Accion             VARCHAR(5),
    IN Id_Fol_Carga       INT,
    IN Ruta_Archivo       VARCHAR(500),
    IN NumeroJornada      VARCHAR(50),
    IN NombreParticipante VARCHAR(200),
    IN Cnsc               INT,
    IN Dia                VARCHAR(50),
    IN Horario            VARCHAR(50),
    IN Equipo_Local       VARCHAR(100),
    IN Marcador_Local     INT,
    IN Marcador_Visitante INT,
    IN Equipo_Visitante   VARCHAR(100),
    IN Estadio            VARCHAR(100),
    IN Cadena             VARCHAR(100))
BEGIN
    DECLARE Folio INT DEFAULT 0;
    CASE Accion
    WHEN 'F' THEN
        SELECT IFNULL(MAX(e.Id_Fol_Carga), 0) + 1 INTO Folio FROM CargaEnc e;
        SELECT Folio;
    WHEN 'IE' THEN
        INSERT INTO CargaEnc (Id_Fol_Carga, Ruta_Archivo, Fecha, Procesado) VALUES (Id_Fol_Carga, Ruta_Archivo, NOW(), 0);
    WHEN 'ID' THEN
        INSERT INTO CargaDet (Id_Fol_Carga, NumeroJornada, NombreParticipante, Cnsc, Dia, Horario, Equipo_Local,
                              Marcador_Local, Marcador_Visitante, Equipo_Visitante, Estadio, Cadena)
        VALUES (Id_Fol_Carga, NumeroJornada, NombreParticipante, Cnsc, Dia, Horario, Equipo_Local,
                Marcador_Local, Marcador_Visitante, Equipo_Visitante, Estadio, Cadena);
    WHEN 'DC' THEN
        SELECT d.Id_Cnsc_CargaDet, d.Id_Fol_Carga, d.NumeroJornada, d.NombreParticipante, d.Cnsc, d.Dia, d.Horario,
               d.Equipo_Local, d.Marcador_Local, d.Marcador_Visitante, d.Equipo_Visitante, d.Estadio, d.Cadena
        FROM CargaDet d WHERE d.Id_Fol_Carga = Id_Fol_Carga ORDER BY d.Cnsc, d.Id_Cnsc_CargaDet;
    WHEN 'LC' THEN
        SELECT e.Id_Fol_Carga, e.Ruta_Archivo, d.NumeroJornada, d.NombreParticipante
        FROM CargaEnc e
        LEFT JOIN CargaDet d ON d.Id_Cnsc_CargaDet =
            (SELECT MIN(x.Id_Cnsc_CargaDet) FROM CargaDet x WHERE x.Id_Fol_Carga = e.Id_Fol_Carga)
        WHERE e.Procesado = 0
        ORDER BY e.Id_Fol_Carga;
    WHEN 'PC' THEN
        UPDATE CargaEnc e SET e.Procesado = 1 WHERE e.Id_Fol_Carga = Id_Fol_Carga;
    ELSE
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'CargaArchivos_pUP: acción no válida';
    END CASE;
END //

DELIMITER ;

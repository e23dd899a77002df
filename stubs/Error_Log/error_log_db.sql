-- Stand-in for the central error-log server that Clas_MySQL.Record_Errors copies each error to
-- (Mysql_Host_Name_Online, port 3306), which can't be had here: its schema, the `erro` table with
-- the columns Record_Errors writes, and the account the code names, with INSERT on it. Loaded by
-- scripts/setup.sh into this machine's MariaDB; the registry value MySqlHostNameOnline points the
-- program at it. The account is also made for 'localhost', which a local anonymous account would
-- otherwise take before '%'.

CREATE DATABASE IF NOT EXISTS `error_log_db` DEFAULT CHARACTER SET utf8mb4;

CREATE TABLE IF NOT EXISTS `error_log_db`.`erro` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT,
  `cod_usuario` int(11) DEFAULT NULL,
  `login_usuario` varchar(50) DEFAULT NULL,
  `descricao` text DEFAULT NULL,
  `codigo_empresa` varchar(20) DEFAULT NULL,
  `nome_empresa` varchar(255) DEFAULT NULL,
  `sql` text DEFAULT NULL,
  `data` datetime DEFAULT NULL,
  `nome_computador` varchar(100) DEFAULT NULL,
  `mac_address` varchar(255) DEFAULT NULL,
  `sistema` varchar(50) DEFAULT NULL,
  `versao` varchar(30) DEFAULT NULL,
  `form` varchar(100) DEFAULT NULL,
  `versao_odbc` varchar(30) DEFAULT NULL,
  PRIMARY KEY (`id`)
) COMMENT='Erros';

CREATE USER IF NOT EXISTS '<ONLINE_DB_USER>'@'%' IDENTIFIED BY '<ONLINE_DB_PASSWORD>';
CREATE USER IF NOT EXISTS '<ONLINE_DB_USER>'@'localhost' IDENTIFIED BY '<ONLINE_DB_PASSWORD>';
GRANT INSERT ON `error_log_db`.`erro` TO '<ONLINE_DB_USER>'@'%';
GRANT INSERT ON `error_log_db`.`erro` TO '<ONLINE_DB_USER>'@'localhost';

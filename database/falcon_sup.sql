-- FalconSup database: the schemas, tables and accounts the program reads and writes.
-- falcon_cia is the main schema (registry value MySqlSchemaName) of the company with sigla
-- 'cia': it holds `configuracoes` and the Falcon tables; `integracao.bd.*` names the other schemas.

CREATE DATABASE IF NOT EXISTS `falcon_cia` DEFAULT CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS `falcon_audit` DEFAULT CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS `dda_nss` DEFAULT CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS `nss` DEFAULT CHARACTER SET utf8mb4;

USE `falcon_cia`;

CREATE TABLE IF NOT EXISTS `configuracoes` (
  `nome` varchar(100) NOT NULL COMMENT 'Nome do parâmetro',
  `tipo` varchar(30) DEFAULT NULL COMMENT 'Tipo do valor',
  `valor` text DEFAULT NULL COMMENT 'Valor',
  `valor_padrao` text DEFAULT NULL COMMENT 'Valor padrão',
  `descricao` varchar(255) DEFAULT NULL COMMENT 'Descrição',
  `acesso` int(11) NOT NULL DEFAULT 0 COMMENT 'Acesso',
  PRIMARY KEY (`nome`)
) COMMENT='Configurações';

INSERT IGNORE INTO `configuracoes` (`nome`, `tipo`, `valor`, `valor_padrao`, `descricao`) VALUES
  ('integracao.bd.falcon', 'String', 'falcon_cia', '', 'Banco de dados do Falcon'),
  ('integracao.bd.dda_nss', 'String', 'dda_nss', '', 'Banco de dados da DDA'),
  ('integracao.bd.auditoria', 'String', 'falcon_audit', '', 'Banco de dados da auditoria'),
  ('integracao.bd.dominio', 'String', 'nss', '', 'Banco de dados do domínio'),
  ('sistema.versaoExecutavel', 'String', '1.0.0.0', '0', 'Versão do Executável');

CREATE TABLE IF NOT EXISTS `erro` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT,
  `cod_usuario` int(11) DEFAULT NULL,
  `login_usuario` varchar(50) DEFAULT NULL,
  `descricao` text DEFAULT NULL,
  `sql` text DEFAULT NULL,
  `data` datetime DEFAULT NULL,
  `nome_computador` varchar(100) DEFAULT NULL,
  `mac_address` varchar(255) DEFAULT NULL,
  `versao` varchar(30) DEFAULT NULL,
  `form` varchar(100) DEFAULT NULL,
  PRIMARY KEY (`id`)
) COMMENT='Erros';

CREATE TABLE IF NOT EXISTS `rastreamento` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT,
  `data` datetime DEFAULT NULL,
  `descricao` blob DEFAULT NULL,
  `cod_usuario` int(11) DEFAULT NULL,
  `login_usuario` varchar(50) DEFAULT NULL,
  `nome_computador` blob DEFAULT NULL,
  `mac_address` blob DEFAULT NULL,
  `versao` varchar(30) DEFAULT NULL,
  PRIMARY KEY (`id`)
) COMMENT='Rastreamento';

CREATE TABLE IF NOT EXISTS `search_setting` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT,
  `schema_name` varchar(64) NOT NULL,
  `table_name` varchar(64) NOT NULL,
  `column_name` varchar(64) NOT NULL,
  `column_friend` varchar(100) DEFAULT NULL,
  `alignment` char(1) DEFAULT NULL,
  `order` int(11) NOT NULL DEFAULT 0,
  PRIMARY KEY (`id`)
) COMMENT='Colunas das pesquisas';

CREATE TABLE IF NOT EXISTS `cnf_dda` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT COMMENT 'Código',
  `table_name` varchar(64) NOT NULL COMMENT 'Tabela',
  `table_comment` varchar(255) DEFAULT NULL COMMENT 'Comentário',
  `table_name_dda` varchar(64) NOT NULL COMMENT 'Tabela DDA',
  `table_comment_dda` varchar(255) DEFAULT NULL COMMENT 'Descrição',
  `vigencia` date DEFAULT NULL COMMENT 'Vigência',
  `ativo` tinyint(1) NOT NULL DEFAULT 1 COMMENT 'Ativo',
  `dt_cadastro` datetime DEFAULT NULL COMMENT 'Data do cadastro',
  `id_usuario` int(11) DEFAULT NULL COMMENT 'Código do usuário',
  `ds_usuario` varchar(100) DEFAULT NULL COMMENT 'Usuário',
  `data_hora_usuario` datetime DEFAULT NULL COMMENT 'Data e hora do usuário',
  PRIMARY KEY (`id`)
) COMMENT='Tabelas do Falcon relacionadas à DDA';

CREATE TABLE IF NOT EXISTS `cnf_user_search_filter` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT,
  `id_user` int(11) NOT NULL,
  `ds_user` varchar(100) DEFAULT NULL,
  `fr_name` varchar(100) NOT NULL,
  `ob_name` varchar(100) NOT NULL,
  `fl_user` int(11) NOT NULL DEFAULT 0,
  `ativo` tinyint(1) NOT NULL DEFAULT 1,
  `id_usuario` int(11) DEFAULT NULL,
  `ds_usuario` varchar(100) DEFAULT NULL,
  `data_hora_usuario` datetime DEFAULT NULL,
  PRIMARY KEY (`id`)
) COMMENT='Filtro de pesquisa escolhido pelo usuário';

CREATE TABLE IF NOT EXISTS `prj` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT,
  `sigla` varchar(50) NOT NULL DEFAULT '',
  `descricao` varchar(255) NOT NULL DEFAULT '',
  PRIMARY KEY (`id`)
) COMMENT='Projetos';

CREATE TABLE IF NOT EXISTS `tipo_prj_movto_item` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT,
  `sigla` char(3) NOT NULL DEFAULT '',
  `descricao` varchar(255) NOT NULL DEFAULT '',
  PRIMARY KEY (`id`)
) COMMENT='Tipos de movimento do item no projeto';

CREATE TABLE IF NOT EXISTS `empresa` (
  `id_empresa` int(11) NOT NULL AUTO_INCREMENT,
  `sigla` varchar(20) DEFAULT NULL,
  `razao_social` varchar(255) DEFAULT NULL,
  `nome_abreviado` varchar(100) DEFAULT NULL,
  `cnpj` varchar(20) DEFAULT NULL,
  `inscricao_estadual` varchar(20) DEFAULT NULL,
  `inscricao_municipal` varchar(20) DEFAULT NULL,
  `endereco` varchar(255) DEFAULT NULL,
  `numero` varchar(20) DEFAULT NULL,
  `complemento` varchar(100) DEFAULT NULL,
  `cod_cidade` bigint(20) DEFAULT NULL,
  `cidade` varchar(100) DEFAULT NULL,
  `bairro` varchar(100) DEFAULT NULL,
  `cod_uf` bigint(20) DEFAULT NULL,
  `uf` char(2) DEFAULT NULL,
  `cep` varchar(10) DEFAULT NULL,
  `fone` varchar(20) DEFAULT NULL,
  `fax` varchar(20) DEFAULT NULL,
  `endereco_web` varchar(255) DEFAULT NULL,
  `logotipo` longblob DEFAULT NULL,
  `logotipo_vertical` longblob DEFAULT NULL,
  PRIMARY KEY (`id_empresa`)
) COMMENT='Empresa';

INSERT IGNORE INTO `empresa` (`id_empresa`, `sigla`, `razao_social`, `nome_abreviado`) VALUES
  (1, 'cia', 'Companhia', 'Companhia');

CREATE TABLE IF NOT EXISTS `cnf_sem_imagem` (
  `id` bigint(20) NOT NULL AUTO_INCREMENT,
  `descricao` varchar(100) DEFAULT NULL,
  `imagem` longblob DEFAULT NULL,
  `ctrl_upd` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`id`)
) COMMENT='Imagens padrão';

USE `nss`;

CREATE TABLE IF NOT EXISTS `usuarios` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `nome` varchar(100) NOT NULL DEFAULT '',
  PRIMARY KEY (`id`)
) COMMENT='Usuários';

CREATE TABLE IF NOT EXISTS `sistemas` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `prefixo_tabelas` varchar(30) NOT NULL DEFAULT '',
  PRIMARY KEY (`id`)
) COMMENT='Sistemas';

-- Accounts the program names as DEFINER of its views (views_owner), audit triggers
-- (selteza_user) and prj_ numbering triggers (app_user). The audit schemas are created by the
-- program under any prefix, so the grants are global.
CREATE USER IF NOT EXISTS `views_owner`@`%` ACCOUNT LOCK;
CREATE USER IF NOT EXISTS `selteza_user`@`%` ACCOUNT LOCK;
CREATE USER IF NOT EXISTS `app_user`@`%` ACCOUNT LOCK;
GRANT SELECT, SHOW VIEW ON *.* TO `views_owner`@`%`;
GRANT SELECT, INSERT, UPDATE, DELETE, TRIGGER ON *.* TO `selteza_user`@`%`;
GRANT SELECT, INSERT, UPDATE, TRIGGER ON *.* TO `app_user`@`%`;

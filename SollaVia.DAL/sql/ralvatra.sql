-- ralvatra: the tables and columns the DAL uses; schema only, no rows.
CREATE DATABASE IF NOT EXISTS ralvatra CHARACTER SET utf8mb4;
USE ralvatra;
CREATE TABLE IF NOT EXISTS usuarios_bririlix (id_usuarios_bririlix INT AUTO_INCREMENT PRIMARY KEY,
  nome VARCHAR(60) NOT NULL, password VARCHAR(60) NOT NULL, ativo INT NOT NULL DEFAULT 1);
CREATE TABLE IF NOT EXISTS perfil_cliente (id_perfil_cliente INT AUTO_INCREMENT PRIMARY KEY,
  nome VARCHAR(100) NOT NULL, cnpj VARCHAR(14), id_tecnico INT, id_expira DATETIME,
  liberado TINYINT(1) NOT NULL DEFAULT 0, log_sequencia INT NOT NULL DEFAULT 0,
  usuario_db VARCHAR(80) NOT NULL, senha_db VARCHAR(80) NOT NULL, versao_cliente VARCHAR(20) NOT NULL DEFAULT '',
  manifestautomatica TINYINT(1) NOT NULL DEFAULT 0, ping DATETIME, ip_cliente VARCHAR(255),
  email_automatico INT NOT NULL DEFAULT 0, logotipo LONGBLOB, homepage VARCHAR(255), email VARCHAR(255),
  diretorio_saida VARCHAR(500), diretorio_entrada VARCHAR(500), contador_lote INT NOT NULL DEFAULT 0,
  nfe_serie_ambiente_4 INT NOT NULL DEFAULT 0, nfe_nro_ambiente_4 INT NOT NULL DEFAULT 0,
  svan_ativo TINYINT(1) NOT NULL DEFAULT 0, svrs_ativo TINYINT(1) NOT NULL DEFAULT 0,
  scan_ativo TINYINT(1) NOT NULL DEFAULT 0, dpec_ativo TINYINT(1) NOT NULL DEFAULT 0, uf VARCHAR(2) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS xml_receita (id_xml_receita INT AUTO_INCREMENT PRIMARY KEY, id_perfil_cliente INT NOT NULL,
  tipo INT NOT NULL DEFAULT 0, suspensa INT NOT NULL DEFAULT 0, nota_fiscal INT, nf_serie INT, data_emissao DATE,
  cnpj VARCHAR(14), nome_cliente VARCHAR(100), chave_nfe VARCHAR(44), tipo_ambiente VARCHAR(1),
  contingencia INT NOT NULL DEFAULT 1, lote INT, nfe_envio_xml LONGTEXT, nfe_retorno_xml LONGTEXT,
  nfe_envio_status INT, nfe_retorno_status INT, nro_protocolo VARCHAR(20), recibo_envio VARCHAR(20),
  recibo_data DATETIME, envio_inicio DATETIME, envio_fim DATETIME, envio_tentativas INT NOT NULL DEFAULT 0,
  email_enviado INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS nfeconsultadest (id_nfeconsultadest INT AUTO_INCREMENT PRIMARY KEY, id_perfil_cliente INT NOT NULL,
  tipoambiente VARCHAR(1), indicadornfe VARCHAR(1), indicadoremitente VARCHAR(1), nsu VARCHAR(15),
  cnpjdestinatario VARCHAR(14), contingencia INT NOT NULL DEFAULT 1, statussolicitacao INT NOT NULL DEFAULT 0,
  ultimonsu VARCHAR(15), statusretorno VARCHAR(3), descricaostatusretorno VARCHAR(255), datahoraretorno DATETIME,
  xmlretorno LONGTEXT);
CREATE TABLE IF NOT EXISTS nferecepcaoevento (id_nferecepcaoevento INT AUTO_INCREMENT PRIMARY KEY, id_perfil_cliente INT NOT NULL,
  lote INT NOT NULL DEFAULT 1, chavenfe VARCHAR(44), tipoambiente VARCHAR(1), tipoevento VARCHAR(6),
  justificativa VARCHAR(255), cnpjdestinatario VARCHAR(14), contingencia INT NOT NULL DEFAULT 1,
  statussolicitacao INT NOT NULL DEFAULT 0, statusretorno VARCHAR(3), descricaostatusretorno VARCHAR(255),
  datahoraretorno DATETIME, statusenvio VARCHAR(3), descricaostatusenvio VARCHAR(255), datahoraenvio DATETIME,
  nsu BIGINT, cnpjcpfemitente VARCHAR(14), nomeemitente VARCHAR(100), dataemissao DATETIME, tiponf VARCHAR(1),
  valornf DECIMAL(15,2), dataautorizacaonfe DATETIME, situacaonfe VARCHAR(1), situacaomanifestacao VARCHAR(1),
  protocolo VARCHAR(20), emaildestinatario VARCHAR(100), xmlenvio LONGTEXT, xmlretorno LONGTEXT);
CREATE TABLE IF NOT EXISTS manifestacaodestinatario (id_manifestacaodestinatario INT AUTO_INCREMENT PRIMARY KEY,
  id_perfil_cliente INT NOT NULL, chavenfe VARCHAR(44), tipoambiente VARCHAR(1), nsu BIGINT, dataemissao DATETIME,
  situacaonfe VARCHAR(1), situacaomanifestacao VARCHAR(1), cnpjcpfemitente VARCHAR(14), nomeemitente VARCHAR(100),
  tiponf VARCHAR(1), valornf DECIMAL(15,2), tipoevento VARCHAR(6), statusretorno VARCHAR(3),
  descricaostatusretorno VARCHAR(255), datahoraretorno DATETIME, emaildestinatario VARCHAR(100), protocolo VARCHAR(20),
  cnpjdestinatario VARCHAR(14), contingencia INT NOT NULL DEFAULT 1, pedidodownload INT NOT NULL DEFAULT 0,
  statusdownloadretorno VARCHAR(3), descricaostatusdownloadretorno VARCHAR(255), datahoradownloadretorno DATETIME,
  xmldownload LONGTEXT);
CREATE TABLE IF NOT EXISTS ctecomprovanteentrega (id_ctecomprovanteentrega INT AUTO_INCREMENT PRIMARY KEY,
  id_perfil_cliente INT NOT NULL, tipoambiente INT NOT NULL, nsu VARCHAR(15), statussolicitacao INT NOT NULL DEFAULT 0,
  statusretorno VARCHAR(3), descricaostatusretorno VARCHAR(255), datahoraretorno DATETIME, datahoraenvio DATETIME,
  xmlenvio LONGTEXT, xmlretorno LONGTEXT);
CREATE TABLE IF NOT EXISTS ctedesacordo (id_ctedesacordo INT AUTO_INCREMENT PRIMARY KEY, id_perfil_cliente INT NOT NULL,
  tipoambiente INT NOT NULL, chaveeletronica VARCHAR(44), datahoraenvio DATETIME, tipoevento VARCHAR(6),
  descricao VARCHAR(255), indicativo VARCHAR(1), observacao VARCHAR(255), statussolicitacao INT NOT NULL DEFAULT 0,
  statusretorno VARCHAR(3), descricaostatusretorno VARCHAR(255), datahoraretorno DATETIME,
  xmlenvio LONGTEXT, xmlretorno LONGTEXT);
CREATE TABLE IF NOT EXISTS cnpj_email (id_perfil_cliente INT NOT NULL, cnpj VARCHAR(14) NOT NULL,
  transportadora TINYINT(1) NOT NULL DEFAULT 0, nome VARCHAR(50), email VARCHAR(50));
CREATE TABLE IF NOT EXISTS log_svc_cliente (id_perfil_cliente INT, id_log_mensagens INT, processada DATETIME,
  ip VARCHAR(255), info TEXT);
CREATE TABLE IF NOT EXISTS cfe (id_cfe INT AUTO_INCREMENT PRIMARY KEY, id_perfil_cliente INT NOT NULL, chave_cfe VARCHAR(44),
  modelo VARCHAR(2), cupomfiscal INT, seriesat VARCHAR(20), data_emissao DATE, cancelada INT NOT NULL DEFAULT 0,
  cnpj_cliente VARCHAR(14), nome_cliente VARCHAR(100), arquivo_xml LONGTEXT);
CREATE TABLE IF NOT EXISTS cte (id_cte INT AUTO_INCREMENT PRIMARY KEY, id_perfil_cliente INT NOT NULL, chave_cte VARCHAR(44),
  modelo VARCHAR(2), tipo_nota VARCHAR(1), nota_fiscal INT, serie INT, data_emissao DATE, cnpj_cliente VARCHAR(14),
  nome_cliente VARCHAR(100), arquivo_xml LONGTEXT);
CREATE TABLE IF NOT EXISTS nfse (id_nfse INT AUTO_INCREMENT PRIMARY KEY, id_perfil_cliente INT NOT NULL, tipo VARCHAR(1),
  codigoverificacao VARCHAR(50), numero BIGINT, dataemissao DATE, codigotributacao VARCHAR(20), prestadornome VARCHAR(150),
  prestadorcnpj VARCHAR(14), tomadornome VARCHAR(150), tomadorcnpj VARCHAR(14), arquivoxml LONGTEXT);

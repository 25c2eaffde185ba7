-- MariaDB schema of the tables the salary-history component reads and writes.
CREATE TABLE IF NOT EXISTS HSTSALAR (
    cadCodDetAssunto INT NOT NULL PRIMARY KEY,
    cadDenominacao VARCHAR(60) NOT NULL
);

CREATE TABLE IF NOT EXISTS PESSOA_FIS_FUNC (
    pffCodPessoa INT NOT NULL PRIMARY KEY,
    pffCodCargo VARCHAR(20),
    pffNivelSalarial SMALLINT,
    pffCodClasse VARCHAR(10),
    pffCodTabSalarial VARCHAR(10),
    pffValorSalario DECIMAL(15,2)
);

CREATE TABLE IF NOT EXISTS RGL_HISTORICO_SALARIAL (
    CodPessoa INT NOT NULL,
    DataAlteracao DATE NOT NULL,
    CodMotivo VARCHAR(10) NOT NULL,
    CodEmpresaCargo VARCHAR(10),
    CodCargo VARCHAR(20),
    Denominacao VARCHAR(60),
    ValorSalario DECIMAL(15,2),
    VariacaoPercentual DECIMAL(9,2),
    CodGrupo VARCHAR(10),
    CodClasse VARCHAR(10),
    CodTabela VARCHAR(10),
    DataVigencia DATE,
    NroNivel SMALLINT,
    CodEmpresa VARCHAR(10),
    NroFilial SMALLINT,
    NroRegistro INT,
    NroMatricula INT,
    PRIMARY KEY (CodPessoa, DataAlteracao, CodMotivo)
);

CREATE TABLE IF NOT EXISTS RGL_HISTORICO_GRATIFICACAO (
    CodPessoa INT NOT NULL,
    DataAlteracao DATE NOT NULL,
    CodMotivo VARCHAR(10) NOT NULL,
    CodEmpresaGratificacao VARCHAR(10) NOT NULL,
    CodTabela VARCHAR(10) NOT NULL,
    DataVigencia DATE,
    CodGratificacao VARCHAR(10) NOT NULL,
    Denominacao VARCHAR(60),
    ValorGratificacao DECIMAL(15,2),
    VariacaoPercentual DECIMAL(9,2),
    CodEmpresa VARCHAR(10),
    NroFilial SMALLINT,
    NroRegistro INT,
    NroMatricula INT,
    AtoDesignacao VARCHAR(30),
    AtoDispensa VARCHAR(30),
    AtoIncorporacao VARCHAR(30),
    IncorporaFuncao SMALLINT,
    DataIniFuncConf DATE,
    DataFimFuncConf DATE,
    DataIncorporacao DATE,
    ValorIncorporacao DECIMAL(15,2),
    PRIMARY KEY (CodPessoa, DataAlteracao, CodMotivo, CodEmpresaGratificacao, CodTabela, CodGratificacao)
);

CREATE TABLE IF NOT EXISTS GRATIF_PESSOA (
    gpsCodPessoa INT NOT NULL,
    gpsCodTabela VARCHAR(10) NOT NULL,
    gpsDataVigencia DATE NOT NULL,
    gpsCodGratificacao VARCHAR(10) NOT NULL,
    gpsCodRubrica SMALLINT,
    gpsAtoDesignacao VARCHAR(30),
    gpsAtoDispensa VARCHAR(30),
    gpsAtoIncorporacao VARCHAR(30),
    gpsIncorporaFuncao SMALLINT,
    gpsDataIniFuncConf DATE,
    gpsDataFimFuncConf DATE,
    gpsDataIncorporacao DATE,
    gpsValorIncorporacao DECIMAL(15,2),
    PRIMARY KEY (gpsCodPessoa, gpsCodTabela, gpsDataVigencia, gpsCodGratificacao)
);

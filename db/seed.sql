-- Seed rows of the local database (stand-in data, loaded by db/start.sh after schema.sql): a supervisor
-- and an operator user, a station, one company with two branches, module options, parameters.
-- Dates are written ISO (yyyy-mm-dd).

INSERT INTO SIS_PERFIL (Codigo, Descricao, Supervisor) VALUES
    ('SUPERVISOR', 'Supervisor', 1),
    ('OPERADOR', 'Operador', 0);

-- Passwords: SUPERVISOR / super123, OPERADOR / oper123.
INSERT INTO SIS_USUARIO (Codigo, Nome, Senha, Situacao, Email, TentativasSemSucessoAtu, TentativasSemSucessoAnt,
                         usrCodigo, usrNvlAcesso) VALUES
    ('SUPERVISOR', 'Supervisor do sistema', 'super123', 0, 'supervisor@localhost', 0, 0, 'SUPERVISOR', 0),
    ('OPERADOR', 'Operador de pessoal', 'oper123', 0, 'operador@localhost', 0, 0, 'OPERADOR', 1);

INSERT INTO SIS_USUARIO_PERFIL (CodUsuario, CodPerfil) VALUES
    ('SUPERVISOR', 'SUPERVISOR'),
    ('OPERADOR', 'OPERADOR');

INSERT INTO SIS_PERFIL_EMPRESA (CodPerfil, CodEmpresa) VALUES
    ('SUPERVISOR', '01'),
    ('OPERADOR', '01');

INSERT INTO SIS_PERFIL_FILIAL (CodPerfil, CodEmpresa, NroFilial) VALUES
    ('SUPERVISOR', '01', 1), ('SUPERVISOR', '01', 2),
    ('OPERADOR', '01', 1), ('OPERADOR', '01', 2);

INSERT INTO SIS_USUARIO_EMPRESA (CodUsuario, CodEmpresa) VALUES
    ('SUPERVISOR', '01'),
    ('OPERADOR', '01');

-- Station 1 of company 01.
INSERT INTO ESTACAO_TRABALHO (etbCodEmpresa, etbNroEstacao, etbLogin, etbLogout) VALUES ('01', 1, 0, 0);

-- Module options: 9/3 user control off, 9/4 three login attempts, 9/5 no station limit, 9/9 last access shown.
INSERT INTO SIS_OPCAO_MODULO (NroModulo, NroOpcao, Conteudo) VALUES
    (9, 3, '0'),
    (9, 4, '3'),
    (9, 5, ''),
    (9, 9, '1');

INSERT INTO DB_VERSAO (dbvVersao, dbvDataGeracao) VALUES ('770', '2024-01-02');

INSERT INTO EMPRESA (empCodEmpresa, empRazaoSocial, empNomeFantasia, empCodEmpresaMae, empTipoEmpresa,
                     empNroLicenca, empNroEstacoes) VALUES
    ('01', 'Empresa Modelo Ltda', 'Empresa Modelo', '01', '1', 0, 5);

INSERT INTO FILIAL (filCodEmpresa, filNroFilial, filNomeFilial, filCGCCompleto, filCodTipoLogradouro, filEndRua,
                    filEndNumero, filEndBairro, filEndCidade, filEndEstado, filEndCEP, filTelefone, filEndComplem, filRamal, filHabilitado) VALUES
    ('01', 1, 'Matriz', '11222333000181', 'R', 'Rua das Flores', '100', 'Centro', 'Curitiba', 'PR', '80010000',
     '41-33330000', '', '', 0),
    ('01', 2, 'Filial Norte', '11222333000262', 'AV', 'Avenida Brasil', '2000', 'Boa Vista', 'Curitiba', 'PR',
     '82540000', '41-33331111', '', '', 0);

INSERT INTO EMPRESA_DESCRITOR (dcrCodEmpresa, dcrCodEmpBenef, dcrCodEmpCargo, dcrCodEmpCCusto, dcrCodEmpEquip,
                               dcrCodEmpExMed, dcrCodEmpHorar, dcrCodEmpLotac, dcrCodEmpPrest, dcrCodEmpRubrica,
                               dcrCodEmpTpFolha) VALUES
    ('01', '01', '01', '01', '01', '01', '01', '01', '01', '01', '01');

-- eSocial: global 1 = '4' (eSocial menu on), 3 = '1' (registration type); company 1 = branch of the
-- employer; branch 630 = tpAmb 2 (restricted production).
INSERT INTO PARAMETRO_ESOCIAL_GLOBAL (parGloNroSequencial, parGloNomeParametro, parGloConteudoParam) VALUES
    (1, 'Versao do leiaute', '4'),
    (3, 'Tipo de matricula eSocial', '1');

INSERT INTO PARAMETRO_ESOCIAL_EMPRESA (parEmpCodEmpresa, parEmpNroSequencial, parEmpNomeParametro,
                                       parEmpConteudoParam) VALUES
    ('01', 1, 'Filial do empregador', '1');

INSERT INTO PARAMETRO_ESOCIAL_FILIAL (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial, parFilNomeParametro,
                                      parFilConteudoParam) VALUES
    ('01', 1, 630, 'Tipo de ambiente', '2'),
    ('01', 2, 630, 'Tipo de ambiente', '2');

-- Installation parameters read at the programs' start (CR_f77Inicializa): 1-10, 12, 13 = '1' when that
-- table is shared by every company ('000'), else kept per company (EMPRESA_DESCRITOR); 11 CIPA; 14
-- numbering of matrículas; 15 matrícula control ('2' global); 16 matrícula by grouping.
INSERT INTO PARAMETRO_INSTALACAO (parInsNroSequencial, parInsNomeParametro, parInsConteudoParam) VALUES
    (1, 'Lotacao compartilhada', '0'), (2, 'Centro de custo compartilhado', '0'), (3, 'Cargo compartilhado', '0'),
    (4, 'Curso compartilhado', '0'), (5, 'Prestador compartilhado', '0'), (6, 'Plano contabil compartilhado', '0'),
    (7, 'Rubrica compartilhada', '0'), (8, 'Tipo de folha compartilhado', '0'), (9, 'Horario compartilhado', '0'),
    (10, 'Beneficio compartilhado', '0'), (11, 'CIPA', '0'), (12, 'Equipamento compartilhado', '0'),
    (13, 'Exame medico compartilhado', '0'), (14, 'Numeracao de matriculas', '1'), (15, 'Controle de matricula', '1'),
    (16, 'Matricula por agrupamento', '0');

-- Edit masks ('global'): 4 CNPJ, 5 CEI, 6 CPF, 12 IBGE municipality code, 14 PIS, 20 CAEPF.
INSERT INTO MASCARA_EDICAO (masNroCampo, masCampoDesemp, masEdicaoFormat, masEdicaoMask) VALUES
    (4, 'global', '@@\.@@@\.@@@\/@@@@\-@@', '##\.###\.###\/####\-##'),
    (5, 'global', '@@\.@@@\.@@@@@\/@@', '##\.###\.#####\/##'),
    (6, 'global', '@@@\.@@@\.@@@\-@@', '###\.###\.###\-##'),
    (12, 'global', '@@@@@@@', '#######'),
    (14, 'global', '@@@\.@@@@@\.@@\-@', '###\.#####\.##\-#'),
    (20, 'global', '@@@\.@@@\.@@@\/@@@\-@@', '###\.###\.###\/###\-##');

-- Tables of 005_BelneTecAPI: the link of each person to its id in the REST API (ColaboradorDAL)
-- and the payment reports read from it (InformePagamentoDAL). Loaded by db/start.sh.
CREATE TABLE IF NOT EXISTS DORMEFEN_DEPARA_COLABORADOR (
    dcCodPessoa   integer PRIMARY KEY,
    dcIdPessoa    varchar(50),
    dcUltimoEnvio varchar(16)
);

CREATE TABLE IF NOT EXISTS DORMEFEN_INFORME_PAGAMENTO (
    ipIdInforme   varchar(50) PRIMARY KEY,
    ipCPF         varchar(14),
    ipCompetencia integer,
    ipValor       numeric(15,2),
    ipRecebido    varchar(16)
);

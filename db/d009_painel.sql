-- 009_DraneRio, periodic events S-1295 … S-1300, Geração Matrícula eSocial and the communication
-- panel (PainelTests). Loaded after d009_esocial.sql and d009_operacao.sql, whose tables it fills.

-- S-1300: the employer's union contribution of the current competence (the screens start there),
-- branch 1 of company 01 (the employer's branch, company parameter 1).
INSERT INTO ESO_CONTR_SIND_PATRONAL (CodEmpresa, Competencia, NroFilial, NroSeq, Cnpjsindic, NomeSindic, TpContribSind,
                                     VlrContribSind, DtRecolhCS)
VALUES ('01', CAST(to_char(current_date, 'YYYYMM') AS INTEGER), 1, 1, '44555666000190', 'Sindicato Patronal', 1, 150.75,
        current_date)
ON CONFLICT DO NOTHING;

-- The employee kind takes part in eSocial with a link (Geração Matrícula lists these kinds; its log
-- reads the CLT regime).
UPDATE TIPO_PESSOA SET tppESTipoVinculo = 1, tppESParticipaESocial = 1, tppESTpRegimeTrab = 1 WHERE tppCodTipoPessoa = '01';

-- The S-1000 event of the panel's processed batch (d009_esocial.sql, receipt 1.1.…101), exported: the
-- panel's history lists it and its double-click opens the S-1000 screen.
INSERT INTO ESO_S1000_TAB_EMPREGADOR (CodEmpresa, NroFilial, DataGeracao, HoraGeracao, Evento, IndExportacao, Exportado,
                                      idEvento, tpInscricao, nrInscricao, nomeRazao, nroRecibo, Operacao)
SELECT '01', 1, DATE '2026-11-10', '09:30:00', 'S-1000', 'S', 'S', 'ID1112223330001812026111009300000001', 1, '11222333',
       'EMPRESA MODELO', '1.1.0000000000000000101', 'I'
WHERE NOT EXISTS (SELECT 1 FROM ESO_S1000_TAB_EMPREGADOR WHERE idEvento = 'ID1112223330001812026111009300000001');

-- The panel's list of events with a receipt reads the batch of each event control row.
ALTER TABLE ESO_EVENTO_CONTROLE ADD COLUMN IF NOT EXISTS ProtocoloControle VARCHAR;
UPDATE ESO_EVENTO_CONTROLE SET ProtocoloControle = (SELECT MIN(CodProtControle) FROM ESO_PROT_CONT_EVT WHERE IdEvento = IdChave)
WHERE ProtocoloControle IS NULL;

-- 009_DraneRio, Cadastros (part 2): loaded after d009_cadastros.sql.
-- Employers' union contribution (f77EsoContrSindPatronal, o77EsoContrSindPatr): the sequence is
-- counted per payment date (ProximoRegistro, Salva, Exclui all key on DtRecolhCS), so two payments
-- of one competence on different dates each get sequence 1; the key includes the date.
ALTER TABLE ESO_CONTR_SIND_PATRONAL DROP CONSTRAINT IF EXISTS eso_contr_sind_patronal_pkey;
ALTER TABLE ESO_CONTR_SIND_PATRONAL ADD PRIMARY KEY (CodEmpresa, Competencia, NroFilial, DtRecolhCS, NroSeq);

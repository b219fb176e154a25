-- 009_DraneRio, GPS register's sub-screens and the GPS print: module option 1/1 lets the
-- GPS register show its "Mapa GPS" button (f77GRPSCadastro reads it on load).
INSERT INTO SIS_OPCAO_MODULO (NroModulo, NroOpcao, Conteudo) VALUES (1, 1, '1') ON CONFLICT DO NOTHING;

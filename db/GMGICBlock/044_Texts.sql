-- GICBlock's texts that 044_GICBlock.sql lacks: the settings dialog's frame (domain 1, frmConfig's EfrmConfig).
INSERT INTO Message (Domain, Code, Message) VALUES (1, 1, 'Suivi des contrats');

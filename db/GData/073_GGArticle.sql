-- GGArticle (073) / GUIGArticle (005): the article right, the info lists the articles are described
-- with (GGArticle.ini [Articles]) and a rental ticket group (group ART) of two article types.
INSERT INTO Service (Code, Flag, Label, Status) VALUES ('SArticleUpdate', NULL, 'Mise à jour des articles', 0);
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code) VALUES ('1', 'ADMIN', 'SArticleUpdate');
INSERT INTO InfoList (CompanyCode, Code, Label) VALUES
  ('1', 'ARTSTATUS', 'Etats des articles'), ('1', 'ARTMODEL', 'Modèles'), ('1', 'ARTMARQUE', 'Marques'),
  ('1', 'ARTSITE', 'Sites'), ('1', 'ARTSUPPLIER', 'Fournisseurs'), ('1', 'ARTBINDING', 'Fixations'),
  ('1', 'FLOWREASON', 'Raisons de mouvement');
INSERT INTO InfoListItem (CompanyCode, InfoList_Code, Code, Label) VALUES
  ('1', 'ARTSTATUS', 'DISP', 'Disponible'), ('1', 'ARTSTATUS', 'REP', 'En réparation'),
  ('1', 'ARTMODEL', 'M1', 'Modèle 1'), ('1', 'ARTMARQUE', 'K2', 'K2'), ('1', 'ARTSITE', 'S1', 'Magasin'),
  ('1', 'ARTSUPPLIER', 'F1', 'Fournisseur 1'), ('1', 'ARTBINDING', 'B1', 'Fixation 1'),
  ('1', 'FLOWREASON', 'INV', 'Inventaire'), ('1', 'FLOWREASON', 'LIV', 'Livraison');
INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Type) VALUES
  ('1', 'SKI', 1, 1, 'Skis', 1), ('1', 'BOOT', 1, 1, 'Chaussures', 1);
INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES
  ('1', 'EGTCTICKET', 'ART', 'Articles de location'), ('1', 'GTCARTICLE_DA', 'ART', 'Articles de location');
INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES
  ('1', '1', 'EGTCTICKET', 'ART', '1', 'SKI', 1), ('1', '1', 'EGTCTICKET', 'ART', '1', 'BOOT', 1),
  ('1', '1', 'GTCARTICLE_DA', 'ART', '1', 'SKI', 1), ('1', '1', 'GTCARTICLE_DA', 'ART', '1', 'BOOT', 1);

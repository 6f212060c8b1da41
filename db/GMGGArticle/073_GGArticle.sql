-- GGArticle (073): its message file (Message\GMGGArticle.mdb, DSN GMGGArticle; GGArticle.ini
-- [Database] Message). Domain 1: the article book report's texts (GReportArticleBook).
CREATE TABLE Message (
  Domain int NOT NULL,
  Code int NOT NULL,
  Message varchar(255) NULL,
  PRIMARY KEY (Domain, Code)
);
INSERT INTO Message (Domain, Code, Message) VALUES
  (1, 0, 'détaillé'), (1, 2, 'Edité le'), (1, 3, 'Code'), (1, 4, 'Libellé'), (1, 5, 'Type'), (1, 6, 'Marque'),
  (1, 7, 'Modèle'), (1, 8, 'Site'), (1, 9, 'Etat'), (1, 10, 'Date de stockage'), (1, 11, 'Nombre'), (1, 12, 'Prix'),
  (1, 13, 'Total'), (1, 14, 'Taille'), (1, 15, 'Total général'),
  (1, 16, 'Articles par type'), (1, 17, 'Articles par état'), (1, 18, 'Articles par modèle'), (1, 19, 'Articles par marque'),
  (1, 20, 'Articles par taille'), (1, 21, 'Articles par site'), (1, 22, 'Articles par fournisseur'),
  (1, 23, 'et par type'), (1, 24, 'et par état'), (1, 25, 'et par modèle'), (1, 26, 'et par marque'),
  (1, 27, 'et par taille'), (1, 28, 'et par site'), (1, 29, 'et par fournisseur'),
  (1, 30, 'Types'), (1, 31, 'Etats'), (1, 32, 'Modèles'), (1, 33, 'Marques'), (1, 34, 'Tailles'), (1, 35, 'Sites'),
  (1, 36, 'Fournisseurs'), (1, 37, 'Groupes'), (1, 38, 'Articles par groupe'), (1, 39, 'et par groupe');

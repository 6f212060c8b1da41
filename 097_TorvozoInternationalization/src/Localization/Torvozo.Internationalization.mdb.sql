-- Torvozo.Internationalization.mdb, the localization database embedded in the assembly
-- (Localization\Torvozo.Internationalization.mdb; the build makes it from this file): the texts
-- LocalizedText reads, found by TextKey or by Domain and Number, in a column per LocalizedCultureEnum
-- member. Here: ResourceFileManager's own messages, keyed "ResourceFileManager_<LocalizedTextEnum member>".
CREATE TABLE LocalizedTexts (
  TextKey TEXT(255) NULL,
  Domain INTEGER NULL,
  Number INTEGER NULL,
  English MEMO NULL,
  French MEMO NULL,
  German MEMO NULL,
  Danish MEMO NULL,
  Portuguese MEMO NULL,
  Spanish MEMO NULL,
  Italian MEMO NULL,
  Japanese MEMO NULL,
  Swedish MEMO NULL,
  Norwegian MEMO NULL,
  Icelandic MEMO NULL,
  Finnish MEMO NULL
);
CREATE UNIQUE INDEX LocalizedTextsTextKey ON LocalizedTexts (TextKey);
INSERT INTO LocalizedTexts (TextKey, English, French, German, Spanish, Italian) VALUES
  ('ResourceFileManager_ResourceFileAlreadyOpened', 'Resource file already opened', 'Fichier de ressources déjà ouvert', 'Ressourcendatei bereits geöffnet', 'Archivo de recursos ya abierto', 'File di risorse già aperto'),
  ('ResourceFileManager_ResourceFilePathNotFound', 'Resource file path not found', 'Chemin du fichier de ressources introuvable', 'Pfad der Ressourcendatei nicht gefunden', 'Ruta del archivo de recursos no encontrada', 'Percorso del file di risorse non trovato');

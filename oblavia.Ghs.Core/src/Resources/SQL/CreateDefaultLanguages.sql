INSERT INTO Language (LanguageId, LanguageName) VALUES (1, 'English');
INSERT INTO Language (LanguageId, LanguageName) VALUES (2, 'Español');

-- The default NFPA database (nfpa.db) in its plainest working form: the tables and columns that
-- mcNfpa and SqlNfpaDataSource read, the lookup rows, and a few chemicals.
-- The start command creates nfpa.db from this file where it is missing.
CREATE TABLE signal_words (signal_word_id INTEGER PRIMARY KEY, signal_word TEXT NOT NULL);
CREATE TABLE chemicals (chemical_id INTEGER PRIMARY KEY AUTOINCREMENT, chem_name TEXT NOT NULL UNIQUE,
  cas_number TEXT, signal_word INTEGER NOT NULL DEFAULT 0, health_rating INTEGER, fire_rating INTEGER,
  reactivity_rating INTEGER, comments TEXT, ppe TEXT, storage TEXT);
CREATE TABLE specific_ratings (specific_rating_id INTEGER PRIMARY KEY, sr_text TEXT, file_name TEXT, specific_rating_ext TEXT);
CREATE TABLE symbols (symbol_id INTEGER PRIMARY KEY AUTOINCREMENT, symbol_name TEXT NOT NULL, old_symbol_name TEXT, symbol_filename TEXT NOT NULL);
CREATE TABLE health_hazards (health_hazard_id INTEGER PRIMARY KEY AUTOINCREMENT, health_hazard_name TEXT NOT NULL);
CREATE TABLE organs (organ_id INTEGER PRIMARY KEY AUTOINCREMENT, organ_name TEXT NOT NULL);
CREATE TABLE chemicals_specific_ratings (chemical_id INTEGER NOT NULL, specific_rating_id INTEGER NOT NULL);
CREATE TABLE chemicals_symbols (chemical_id INTEGER NOT NULL, symbol_id INTEGER NOT NULL);
CREATE TABLE chemicals_organs (chemical_id INTEGER NOT NULL, organ_id INTEGER NOT NULL);
CREATE TABLE chemicals_health_hazards (chemical_id INTEGER NOT NULL, health_hazard_id INTEGER NOT NULL);

INSERT INTO signal_words VALUES (0, ''), (1, 'DANGER'), (2, 'WARNING'), (3, 'CAUTION');
INSERT INTO specific_ratings VALUES (1, 'W', 'no_water.svg', 'W'), (2, 'OX', '', 'OX'), (3, 'SA', '', 'SA');
INSERT INTO symbols (symbol_name, old_symbol_name, symbol_filename) VALUES
  ('Flame', 'Flame', 'flame.svg'), ('Corrosion', 'Corrosion', 'corrosion.svg'),
  ('Exclamation Mark', 'Exclamation Mark', 'exclamation.svg'), ('Skull and Crossbones', 'Skull and Crossbones', 'skull.svg'),
  ('Health Hazard', 'Health Hazard', 'health_hazard.svg'), ('Flame Over Circle', 'Flame Over Circle', 'oxidizer.svg'),
  ('Gas Cylinder', 'Gas Cylinder', 'gas_cylinder.svg');
INSERT INTO health_hazards (health_hazard_name) VALUES
  ('Causes severe skin burns and eye damage'), ('Causes serious eye irritation'),
  ('May cause drowsiness or dizziness'), ('Toxic if inhaled'), ('Harmful if swallowed'),
  ('May displace oxygen and cause rapid suffocation');
INSERT INTO organs (organ_name) VALUES
  ('Eyes'), ('Skin'), ('Respiratory system'), ('Central nervous system'), ('Liver'), ('Kidneys');

INSERT INTO chemicals (chem_name, cas_number, signal_word, health_rating, fire_rating, reactivity_rating, comments, ppe, storage) VALUES
  ('Acetone', '67-64-1', 1, 1, 3, 0, 'Keep away from heat and open flames', '', ''),
  ('Ammonia, Anhydrous', '7664-41-7', 1, 3, 1, 0, 'Use only outdoors or in a well-ventilated area', '', ''),
  ('Hydrogen Peroxide 35%', '7722-84-1', 1, 3, 0, 1, 'Keep away from combustible materials', '', ''),
  ('Methanol', '67-56-1', 1, 1, 3, 0, 'Do not eat, drink or smoke when using this product', '', ''),
  ('Nitrogen, Compressed', '7727-37-9', 2, 0, 0, 0, 'Store in a well-ventilated place', '', ''),
  ('Sodium Hydroxide', '1310-73-2', 1, 3, 0, 1, 'Wear protective gloves and eye protection', '', ''),
  ('Sulfuric Acid', '7664-93-9', 1, 3, 0, 2, 'Never add water to acid', '', ''),
  ('Toluene', '108-88-3', 1, 2, 3, 0, 'Ground and bond container and receiving equipment', '', '');

INSERT INTO chemicals_specific_ratings VALUES (3, 2), (5, 3), (7, 1);
INSERT INTO chemicals_symbols VALUES (1, 1), (1, 3), (2, 2), (2, 4), (3, 6), (3, 2), (4, 1), (4, 4), (4, 5),
  (5, 7), (6, 2), (7, 2), (8, 1), (8, 5);
INSERT INTO chemicals_health_hazards VALUES (1, 2), (1, 3), (2, 1), (2, 4), (3, 1), (4, 4), (4, 5), (5, 6),
  (6, 1), (7, 1), (8, 3);
INSERT INTO chemicals_organs VALUES (1, 1), (1, 4), (2, 1), (2, 3), (3, 1), (3, 2), (4, 1), (4, 4), (4, 5),
  (6, 1), (6, 2), (7, 1), (7, 2), (7, 3), (8, 4), (8, 5), (8, 6);

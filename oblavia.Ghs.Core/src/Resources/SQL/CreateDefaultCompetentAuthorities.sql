-- The two authorities the modules pick by name: OSHA (009) and EU (014).
INSERT INTO CompetentAuthority (CompetentAuthorityId, CompetentAuthorityName, RegulationName, RegulationAbbreviation) VALUES (1, 'OSHA', 'Hazard Communication Standard (29 CFR 1910.1200)', 'HCS');
INSERT INTO CompetentAuthority (CompetentAuthorityId, CompetentAuthorityName, RegulationName, RegulationAbbreviation) VALUES (2, 'EU', 'Regulation (EC) No 1272/2008 on classification, labelling and packaging', 'CLP');

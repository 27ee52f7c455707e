-- Référentiel taxonomique local (PPZentadex.mdb) : quelques taxons réels (identifiants TAXREF),
-- la ligne de version du référentiel, les noms vernaculaires et l'estampille de leur chargement.
-- Les catégories (TAXO_CATEG_CHOI_ID) et le rang (100330 Espèce) sont des choix des bases embryon et exemple ;
-- la validité 81 est celle d'un taxon valide (TAXO_VALI_CHOI_ID).
INSERT INTO OBVEVIO_TAXO VALUES (212, 'Anura', 'Bufonidae', 'Bufo bufo', 'Crapaud commun', NULL, NULL, NULL, 0, 212, 100188, 100330, 81, NULL, 'TAXREF', NULL, NULL, 'PN, LR_FRM:LC', 'Bufoºbufo¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO VALUES (351, 'Anura', 'Ranidae', 'Rana temporaria', 'Grenouille rousse', NULL, NULL, NULL, 0, 351, 100188, 100330, 81, NULL, 'TAXREF', NULL, NULL, 'PN, LR_FRM:LC', 'Ranaºtemporaria¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO VALUES (4001, 'Passeriformes', 'Muscicapidae', 'Erithacus rubecula', 'Rougegorge familier', NULL, NULL, NULL, 0, 4001, 100190, 100330, 81, NULL, 'TAXREF', NULL, NULL, 'PN, LR_FRM:LC', 'Erithacusºrubecula¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO VALUES (4117, 'Passeriformes', 'Turdidae', 'Turdus merula', 'Merle noir', NULL, NULL, NULL, 0, 4117, 100190, 100330, 81, NULL, 'TAXREF', NULL, NULL, 'LR_FRM:LC', 'Turdusºmerula¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO VALUES (60585, 'Carnivora', 'Canidae', 'Vulpes vulpes', 'Renard roux', NULL, NULL, NULL, 0, 60585, 100192, 100330, 81, NULL, 'TAXREF', NULL, NULL, 'LR_FRM:LC', 'Vulpesºvulpes¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO VALUES (77756, 'Squamata', 'Lacertidae', 'Podarcis muralis', 'Lézard des murailles', NULL, NULL, NULL, 0, 77756, 100189, 100330, 81, NULL, 'TAXREF', NULL, NULL, 'PN, LR_FRM:LC', 'Podarcisºmuralis¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO VALUES (85740, 'Asterales', 'Asteraceae', 'Bellis perennis', 'Pâquerette', NULL, NULL, NULL, 0, 85740, 100161, 100330, 81, NULL, 'TAXREF', NULL, NULL, NULL, 'Bellisºperennis¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO VALUES (116759, 'Fagales', 'Fagaceae', 'Quercus robur', 'Chêne pédonculé', NULL, NULL, NULL, 0, 116759, 100161, 100330, 81, NULL, 'TAXREF', NULL, NULL, NULL, 'Quercusºrobur¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO VALUES (54224, 'Lepidoptera', 'Papilionidae', 'Papilio machaon', 'Machaon', NULL, NULL, NULL, 0, 54224, 100103, 100330, 81, NULL, 'TAXREF', NULL, NULL, 'LR_FRM:LC', 'Papilioºmachaon¶', NULL, NULL, NULL, NULL, NULL, NULL, '2024-01-01 00:00:00', 'admin', '2024-01-01 00:00:00', 'admin');
INSERT INTO OBVEVIO_TAXO (TAXO_ID, TAXO_LATIN_C, TAXO_SYNONYM_ID, TAXO_LMOD_DATH, TAXO_LMOD_USER_ID) VALUES (100000, 'Version du référentiel', 0, '2024-01-01 00:00:00', 'TAXREF 18');
INSERT INTO OBVEVIO_TDAT VALUES (212, 'T¤PROT', 100250, 'Protection nationale', 'admin');
INSERT INTO OBVEVIO_TDAT VALUES (351, 'T¤PROT', 100250, 'Protection nationale', 'admin');
INSERT INTO OBVEVIO_TDAT VALUES (4001, 'T¤PROT', 100250, 'Protection nationale', 'admin');
INSERT INTO OBVEVIO_TDAT VALUES (77756, 'T¤PROT', 100250, 'Protection nationale', 'admin');
-- Protection des oiseaux (arrêté de 2009, choix 2009), que le correctif NHPCorrection précise.
INSERT INTO OBVEVIO_TDAT VALUES (4001, 'T¤PROT', 2009, 'Article 3', 'admin');
CREATE TABLE OBVEVIO_VERN (VERN_GRAM TEXT(255), VERN_TAXO_ID LONG, CONSTRAINT PrimaryKey PRIMARY KEY (VERN_GRAM));
INSERT INTO OBVEVIO_VERN VALUES ('20221207', -1);
INSERT INTO OBVEVIO_VERN VALUES ('Crapaud commun', 212);
INSERT INTO OBVEVIO_VERN VALUES ('Grenouille rousse', 351);
INSERT INTO OBVEVIO_VERN VALUES ('Rougegorge familier', 4001);
INSERT INTO OBVEVIO_VERN VALUES ('Merle noir', 4117);
INSERT INTO OBVEVIO_VERN VALUES ('Renard roux', 60585);
INSERT INTO OBVEVIO_VERN VALUES ('Lézard des murailles', 77756);
INSERT INTO OBVEVIO_VERN VALUES ('Pâquerette', 85740);
INSERT INTO OBVEVIO_VERN VALUES ('Chêne pédonculé', 116759);
INSERT INTO OBVEVIO_VERN VALUES ('Machaon', 54224);

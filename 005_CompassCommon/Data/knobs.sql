-- knobs.sql: source of the knowledge base (knobs.mdb, a SQLite file under Jet's name). The build runs
-- this through the sqlite3 tool (CompassCommon.vbproj, target BuildCompassData) and zips the result
-- with ttrefdb.xml into Data/KnowledgeBase.zip; Data/knobs.mdb ships unzipped as well.
-- Every IDReference below exists in ttrefdb.xml.
--
-- IDs the code's enums must carry (values = the IDs in this file):
--  eKBApplication (005): None=0 Performance=1 MaterialsSelection=2 Gradation=3 Proportioning=4 Optimization=5
--  Project levels (tbl_DefProjectLevel.Value = ProjectImportance values): general guidance 0, Low 1, Medium 2, High 3
--  eKBProperty (005, plus new members): Thermal=1 TimeOfSet=8 DryingShrinkage=22 Abrasion=25 Permeability=27
--    FreezeThaw=28 ASR=30 SulfateResistance=31 Slump=41 Strength=43 Corrosion=47 AirContent=61 Specification=64
--    LongstandingDeficient=101 CompositionalAndFunctional=102 Density=103 Segregated=104 Cracks=105
--    Deformation=106 RaveledTracked=107 Weathered=108 Bearing=109 Yielding=110 ReflectiveCracking=111
--    RidingQuality=112 Rutting=113 AdmixtureType=120 Product=121 ChemicalComposition=122 ASTMType=123
--    CementType=124 AggregateBrand=125 SCMType=126 LWSanded=127 LWNotSanded=128 NWSanded=129 NWNotSanded=130
--    Color=131 AggregateType=132 AggregateHardness=133
--  Enumerations.eProperties (007; also the "Property" definition's DefItem values): LongstandingDeficient=101
--    CompositionalAndFunctional=102 Density=103 Segregated=104 Cracks=105 Deformation=106 RaveledTracked=107
--    Weathered=108 Bearing=109 Yielding=110 ReflectiveCracking=111 RidingQuality=112
--  eKBProperties (007): Slump=41 Abrasion=25 Freeze_Thaw=28 Sulfate_Resistance=31 AggregateHardness=133
--  eKBConditions (005 values kept; new members): All=157 BondedOverlay=1 PatchRepair=5 ColdWeather=16
--    HotWeather=26 ACI318MildExposure=28 ACI318ModerateExposure=29 PlacementSlipForm=49 PlacementManual=51
--    PlacementFixed=76 StainlessSteelSolid=79 StainlessSteelClad=80 PlacementOthers=101 PolyethyleneCuring=108
--    PolyethyleneWithInsulationCuring=109 AllCuringTechniques=112 SlabThickness4To8=118 SlabThicknessUnder4=119
--    SlabThicknessOver8=120 StructuralReinforcement=126 FastTrackPaving=138 TransportationDurationUnder45=141
--    TransportationDuration45To90=142 TransportationDurationOver90=143 CoastalAreas=146 Seawater=147
--    ChlorideDeicers=148 NonChlorideDeicers=149 AllSulfateExposure=151 AllDeicers=153 FreezeThaw=154
--    NewConstruction=160
--    007 names: Overlay=1 ModeofConstruction_NewConstruction=160 Reinforcement=126 Thin15to4Inches=119
--    Normal4to8Inches=118 Thick8to15Inches=120 LessThan45Minutes=141 TransportationDuration45to90Minutes=142
--    MoreThan90Minutes=143 FreezeThawCycles=154 DeicerChemical=153 SeawaterSplash=146 ColdExposure=16
--    StandardPlacement=161 EpoxyCoatedRebar=162 NegligibleSulfate=163 ModerateSulfate=164
--    RequirePotableWater=165 SetTimeCondition=166 FreezeWhileSolid=167 SevereSulfate=168
--    (PlacementMethod definition values: 49 51 76 101; SulfateExposure values: 163 164 168)
--  eKBMaterialCategory1 (005): Water=15 Cement=16 Aggregate=17 SCM=18 Admixture=19 Other=20 Fiber=21
--  eKBMaterialCategory2 (005): None=0 CementType=1 SCM=5 ChemicalAdmixtures=6 Fibers=7 OtherMaterials=8
--    AirEntrainingAdmixtures=9 WaterType=12 AggregateType=14; 007 names Cements=1 SCMs=5 Water=12 Aggregates=14
--  eKBMaterials (007): Water=1 PotableWater=2 NonPotableWater=3 Cement=10 TypeI=11 TypeII=12 TypeIII=13 TypeV=14
--    CoarseAggregate=20 IntermediateAggregate=21 FineAggregate=22 CrushedStone=23 Gravel=24 RecycledConcrete=25
--    SCM=30 FlyAsh=31 ClassF=32 ClassC=33 GGBFSlag=34 Metakaolin=35 Pozzolans=36 SilicaFume=37
--    ChemicalAdmixtures=40 MasterSet=41 MasterPlast_80=42 Daratard_17=43 DARACEM_19=44
--    AirEntrainingAdmixtures=45 MicroAirAccelerator=46 Micro_AirSuper=47 MasterAirAEA_15=48 AirMix260=49
--    Fiber=50 SteelFiber=51 SyntheticFiber=52
--  eMaterial (007): Concrete=60 Masonry=61 Mortar=62
--  eKBMaterialProperties (007): Standard=1 Cubical=2 Rounded=3 Angular=4 Flat=5 Elongated=6 VerySmooth=7
--    Smooth=8 Well_Graded=9 Open_Graded=10 Gap_Graded=11 Low=12 Moderate=13 Marginal=14 Impurities=15
--    HighAbsorption=16 VeryHighAbsorption=17

CREATE TABLE tbl_KBEntry (
  IDKB INT PRIMARY KEY, IDKBParent INT, IDEffect INT NOT NULL DEFAULT 0, IDProjectLevel INT NOT NULL DEFAULT 1,
  IDProperty INT NOT NULL DEFAULT 0, bInheritApplications BIT NOT NULL DEFAULT 0,
  bInheritRecommendations BIT NOT NULL DEFAULT 0, bInheritMaterials BIT NOT NULL DEFAULT 0,
  bInheritEffect BIT NOT NULL DEFAULT 0, bInheritProjectLevel BIT NOT NULL DEFAULT 0,
  bInheritConditions BIT NOT NULL DEFAULT 0,
  sTitle TEXT NOT NULL,                         -- position 11: read as the title
  bInheritProperty BIT NOT NULL DEFAULT 0, bInheritMethods BIT NOT NULL DEFAULT 0,
  bInheritObservations BIT NOT NULL DEFAULT 0, bInheritReferences BIT NOT NULL DEFAULT 0);
CREATE TABLE tbl_KBApplications (IDKB INT NOT NULL, IDApplication INT NOT NULL);
CREATE TABLE tbl_KBRecommendations (ID INTEGER PRIMARY KEY, IDKB INT NOT NULL, iOrder INT NOT NULL DEFAULT 0, sRecommendation TEXT NOT NULL);
CREATE TABLE tbl_KBObservations (ID INTEGER PRIMARY KEY, IDKB INT NOT NULL, sObservation TEXT NOT NULL);
CREATE TABLE tbl_KBTests (ID INTEGER PRIMARY KEY, IDKB INT NOT NULL, IDTest INT NOT NULL DEFAULT 0, sTest TEXT NOT NULL DEFAULT '', bAlternative BIT NOT NULL DEFAULT 0);
CREATE TABLE tbl_KBReferences (IDKB INT NOT NULL, IDReference INT NOT NULL);
CREATE TABLE tbl_KBConditions (IDKB INT NOT NULL, IDCondition INT NOT NULL);
CREATE TABLE tbl_KBMaterials (IDKB INT NOT NULL, IDMaterial INT NOT NULL, IDMaterialProperty INT NOT NULL DEFAULT 0, Required BIT NOT NULL DEFAULT 0);
CREATE TABLE tbl_DefProperties (ID INT PRIMARY KEY, sName TEXT NOT NULL, IMCPPage INT NOT NULL, Definition TEXT);
CREATE TABLE tbl_DefEffects (ID INT PRIMARY KEY, sName TEXT NOT NULL, iValue INT NOT NULL);
CREATE TABLE tbl_DefProjectLevel (ID INT PRIMARY KEY, Name TEXT NOT NULL, Value INT NOT NULL);
CREATE TABLE tbl_DefMaterialProperties (ID INT PRIMARY KEY, sName TEXT NOT NULL);
CREATE TABLE tbl_DefMaterialCategories (ID INT PRIMARY KEY, sName TEXT NOT NULL, iLevel INT NOT NULL);
CREATE TABLE tbl_DefMaterials (ID INT PRIMARY KEY, sName TEXT NOT NULL, IDMaterialCat1 INT NOT NULL, IDMaterialCat2 INT NOT NULL);
CREATE TABLE tbl_DefConditions (ID INT PRIMARY KEY, sName TEXT NOT NULL);
CREATE TABLE tbl_DefTests (ID INT PRIMARY KEY, sTest TEXT NOT NULL);

INSERT INTO tbl_DefProjectLevel VALUES (1,'General guidance',0),(2,'Low importance',1),(3,'Medium importance',2),(4,'High importance',3);
INSERT INTO tbl_DefEffects VALUES (1,'Increases',1),(2,'Decreases',-1),(3,'Improves',2),(4,'Impairs',-2),(5,'No significant effect',0);

INSERT INTO tbl_DefProperties VALUES
 (1,'Thermal properties',98,'Coefficient of thermal expansion and heat of hydration of the concrete.'),
 (8,'Time of set',102,'Time from mixing until the concrete reaches initial and final set.'),
 (22,'Drying shrinkage',104,'Volume reduction of hardened concrete as it loses moisture.'),
 (25,'Abrasion resistance',110,'Ability of the surface to resist wear by traffic and tire chains.'),
 (27,'Permeability',112,'Ease with which water and dissolved salts move through the concrete.'),
 (28,'Freeze-thaw resistance',114,'Resistance to damage from repeated freezing and thawing while saturated.'),
 (30,'Alkali-silica reaction',120,'Expansive reaction between alkalis in the paste and reactive silica in aggregate.'),
 (31,'Sulfate resistance',124,'Resistance to expansion and softening caused by sulfates in soil or water.'),
 (41,'Slump',96,'Consistency of fresh concrete measured by the slump cone.'),
 (43,'Strength',100,'Compressive or flexural strength at the age specified for acceptance.'),
 (47,'Corrosion of reinforcement',126,'Resistance to corrosion of embedded steel.'),
 (61,'Air content',108,'Volume of entrained and entrapped air in fresh concrete.'),
 (64,'Specification',90,NULL),
 (101,'Long-standing deficiency',130,'Recurring problems of a pavement type that call for a change of practice.'),
 (102,'Compositional and functional',132,'Mixture composition that does not meet its functional requirements.'),
 (103,'Density',134,'Unit weight and consolidation of the in-place concrete.'),
 (104,'Segregation',136,'Separation of coarse aggregate from the mortar during handling and placing.'),
 (105,'Cracking',138,'Random transverse, longitudinal or corner cracks in the slab.'),
 (106,'Deformation',140,'Permanent change of the pavement shape under load or environment.'),
 (107,'Raveling and tracking',142,'Loss of surface mortar and aggregate under traffic.'),
 (108,'Weathering',144,'Scaling and deterioration of the surface by freezing, thawing and deicers.'),
 (109,'Bearing',146,'Load-carrying capacity of the slab and its support.'),
 (110,'Yielding',148,'Excessive deflection of the slab under load.'),
 (111,'Reflective cracking',150,'Cracks in an overlay that mirror joints or cracks underneath.'),
 (112,'Riding quality',152,'Smoothness of the pavement as felt by road users.'),
 (113,'Rutting',154,'Wheel-path depressions caused by wear or deformation.'),
 (120,'Admixture type',160,NULL),(121,'Product',160,NULL),(122,'Chemical composition',161,NULL),
 (123,'ASTM type',161,NULL),(124,'Cement type',162,NULL),(125,'Aggregate brand',163,NULL),
 (126,'SCM type',164,NULL),(127,'Lightweight, sanded',165,NULL),(128,'Lightweight, not sanded',165,NULL),
 (129,'Normal weight, sanded',166,NULL),(130,'Normal weight, not sanded',166,NULL),(131,'Color',167,NULL),
 (132,'Aggregate type',168,NULL),
 (133,'Aggregate hardness',169,'Resistance of the aggregate particles to wear and degradation.');

INSERT INTO tbl_DefMaterialCategories VALUES
 (15,'Water',1),(16,'Cement',1),(17,'Aggregate',1),(18,'Supplementary cementitious materials',1),
 (19,'Admixtures',1),(20,'Other',1),(21,'Fibers',1),
 (1,'Cement type',2),(5,'SCM',2),(6,'Chemical admixtures',2),(7,'Fibers',2),(8,'Other materials',2),
 (9,'Air-entraining admixtures',2),(12,'Water type',2),(14,'Aggregate type',2);

INSERT INTO tbl_DefMaterials VALUES
 (1,'Water',15,12),(2,'Potable water',15,12),(3,'Non-potable water',15,12),
 (10,'Portland cement',16,1),(11,'Type I cement',16,1),(12,'Type II cement',16,1),(13,'Type III cement',16,1),(14,'Type V cement',16,1),
 (15,'Type IV cement',16,1),(16,'Type IP cement',16,1),(17,'Type IS cement',16,1),(18,'Fly-ash blended cement',16,1),
 (20,'Coarse aggregate',17,14),(21,'Intermediate aggregate',17,14),(22,'Fine aggregate',17,14),
 (23,'Crushed stone',17,14),(24,'Gravel',17,14),(25,'Recycled concrete aggregate',17,14),
 (30,'Supplementary cementitious material',18,5),(31,'Fly ash',18,5),(32,'Class F fly ash',18,5),(33,'Class C fly ash',18,5),
 (34,'Ground granulated blast-furnace slag',18,5),(35,'Metakaolin',18,5),(36,'Natural pozzolan',18,5),(37,'Silica fume',18,5),
 (40,'Chemical admixture',19,6),(41,'Set-accelerating admixture',19,6),(42,'Water-reducing admixture',19,6),
 (43,'Set-retarding admixture',19,6),(44,'Non-chloride accelerator',19,6),
 (45,'Air-entraining admixture',19,9),(46,'Air-entraining admixture, synthetic',19,9),(47,'Air-entraining admixture, vinsol resin',19,9),
 (48,'Air-entraining admixture, tall oil',19,9),(49,'Air-entraining admixture, fatty acid',19,9),
 (50,'Fibers',21,7),(51,'Steel fibers',21,7),(52,'Synthetic fibers',21,7),
 (60,'Concrete',20,8),(61,'Masonry',20,8),(62,'Mortar',20,8);

INSERT INTO tbl_DefMaterialProperties VALUES
 (1,'Standard'),(2,'Cubical'),(3,'Rounded'),(4,'Angular'),(5,'Flat'),(6,'Elongated'),(7,'Very smooth'),(8,'Smooth'),
 (9,'Well graded'),(10,'Open graded'),(11,'Gap graded'),(12,'Low abrasion loss'),(13,'Moderate abrasion loss'),
 (14,'Marginal'),(15,'With impurities'),(16,'High absorption'),(17,'Very high absorption'),
 (18,'Flat and elongated'),(19,'Rough'),(20,'High abrasion loss'),(21,'Normal absorption'),(22,'Manufactured sand'),
 (23,'Lightweight sand'),(24,'Not flat or elongated'),(30,'3/8 in. maximum size'),(31,'1/2 in. maximum size'),
 (32,'3/4 in. maximum size'),(33,'1 in. maximum size'),(34,'1 1/2 in. maximum size'),(35,'2 in. maximum size'),
 (36,'3 in. maximum size'),(37,'6 in. maximum size');

INSERT INTO tbl_DefConditions VALUES
 (1,'Bonded overlay'),(5,'Patch repair'),(16,'Cold weather'),(26,'Hot weather'),(28,'ACI 318 mild exposure'),
 (29,'ACI 318 moderate exposure'),(49,'Slipform placement'),(51,'Manual placement'),(76,'Fixed-form placement'),
 (79,'Solid stainless steel'),(80,'Stainless-clad steel'),(101,'Other placement'),(108,'Polyethylene curing'),
 (109,'Polyethylene with insulation curing'),(112,'All curing techniques'),(118,'Slab 4 to 8 in. thick'),
 (119,'Slab under 4 in. thick'),(120,'Slab over 8 in. thick'),(126,'Reinforced'),(138,'Fast-track paving'),
 (141,'Transport under 45 min'),(142,'Transport 45 to 90 min'),(143,'Transport over 90 min'),(146,'Coastal areas, splash zone'),
 (147,'Seawater'),(148,'Chloride deicers'),(149,'Non-chloride deicers'),(151,'All sulfate exposure'),(153,'Deicing chemicals'),
 (154,'Freeze-thaw cycles'),(157,'All conditions'),(160,'New construction'),(161,'Standard placement'),
 (162,'Epoxy-coated reinforcement'),(163,'Negligible sulfate exposure'),(164,'Moderate sulfate exposure'),
 (165,'Potable water required'),(166,'Setting time of concern'),(167,'Freezing while saturated'),(168,'Severe sulfate exposure');

INSERT INTO tbl_DefTests VALUES
 (1,'ASTM C39, compressive strength of cylindrical concrete specimens'),
 (2,'ASTM C78, flexural strength of concrete (third-point loading)'),
 (3,'ASTM C143, slump of hydraulic-cement concrete'),
 (4,'ASTM C231, air content of fresh concrete by the pressure method'),
 (5,'ASTM C457, air-void system of hardened concrete'),
 (6,'ASTM C138, density (unit weight) and yield of concrete'),
 (7,'ASTM C672, scaling resistance to deicing chemicals'),
 (8,'ASTM C666, resistance to rapid freezing and thawing'),
 (9,'ASTM C173, air content of fresh concrete by the volumetric method'),
 (10,'ASTM C1260, potential alkali reactivity of aggregates (mortar bar)');

-- Entries. Project level IDs: 1 general (0), 2 low (1), 3 medium (2), 4 high (3).
INSERT INTO tbl_KBEntry (IDKB, IDKBParent, IDEffect, IDProjectLevel, IDProperty, sTitle) VALUES
 (10, NULL, 3, 2, 105, 'Strength for low-volume pavements'),
 (11, NULL, 3, 2, 104, 'Workability for slipform paving'),
 (12, NULL, 3, 2, 124, 'Cement type for low-volume pavements'),
 (13, NULL, 3, 2, 132, 'Coarse aggregate type for low-volume pavements'),
 (14, NULL, 3, 2, 122, 'Mixing water for low-volume pavements'),
 (15, NULL, 3, 2, 126, 'Supplementary cementitious materials for low-volume pavements'),
 (16, NULL, 3, 2, 120, 'Admixtures for low-volume pavements'),
 (20, 10,   3, 3, 105, 'Strength for medium-volume pavements'),
 (21, NULL, 3, 3, 108, 'Air-void system for freeze-thaw durability'),
 (22, NULL, 3, 3, 103, 'Density and consolidation of the slab'),
 (23, 12,   0, 3, 0,   'Cement type for medium-volume pavements'),
 (24, 13,   0, 3, 0,   'Coarse aggregate type for medium-volume pavements'),
 (25, 14,   0, 3, 0,   'Mixing water for medium-volume pavements'),
 (26, 15,   0, 3, 0,   'Supplementary cementitious materials for medium-volume pavements'),
 (27, 16,   0, 3, 0,   'Admixtures for medium-volume pavements'),
 (30, 10,   3, 4, 105, 'Strength for high-volume pavements'),
 (31, NULL, 3, 4, 113, 'Resistance to rutting under studded tires'),
 (32, NULL, 3, 4, 109, 'Bearing capacity of the slab'),
 (33, NULL, 3, 4, 108, 'Scaling resistance where deicers are used'),
 (34, 12,   0, 4, 0,   'Cement type for high-volume pavements'),
 (35, 13,   0, 4, 0,   'Coarse aggregate type for high-volume pavements'),
 (36, 14,   0, 4, 0,   'Mixing water for high-volume pavements'),
 (37, 15,   0, 4, 0,   'Supplementary cementitious materials for high-volume pavements'),
 (38, 16,   0, 4, 0,   'Admixtures for high-volume pavements'),
 (40, NULL, 3, 1, 105, 'Placing concrete in hot weather'),
 (41, NULL, 3, 1, 105, 'Protecting concrete in cold weather'),
 (42, NULL, 3, 1, 105, 'Curing of paving concrete'),
 (43, NULL, 3, 1, 108, 'Finishing and weathering of the surface'),
 (50, NULL, 4, 1, 122, 'Mixing water quality'),
 (51, NULL, 3, 1, 124, 'Cement type where sulfates are present'),
 (52, NULL, 3, 1, 126, 'Class F fly ash to control alkali-silica reaction'),
 (53, NULL, 3, 1, 120, 'Air-entraining admixture for freeze-thaw exposure'),
 (54, NULL, 3, 1, 132, 'Hard coarse aggregate for abrasion resistance'),
 (55, NULL, 4, 1, 132, 'Smooth rounded gravel and bond'),
 (56, 52,   0, 0, 0,   'Slag cement to control alkali-silica reaction'),
 (57, NULL, 3, 1, 120, 'Set-accelerating admixture in cold weather'),
 (58, NULL, 3, 1, 124, 'Type III cement for early opening to traffic'),
 (59, NULL, 3, 1, 132, 'Crushed stone coarse aggregate for flexural strength');
UPDATE tbl_KBEntry SET bInheritMethods = 1 WHERE IDKB IN (20, 30);
UPDATE tbl_KBEntry SET bInheritApplications = 1, bInheritEffect = 1, bInheritProjectLevel = 1,
  bInheritProperty = 1, bInheritReferences = 1, bInheritConditions = 1 WHERE IDKB = 56;
UPDATE tbl_KBEntry SET bInheritApplications = 1, bInheritEffect = 1, bInheritProperty = 1,
  bInheritRecommendations = 1, bInheritReferences = 1 WHERE IDKB IN (23, 24, 25, 26, 27, 34, 35, 36, 37, 38);

INSERT INTO tbl_KBApplications VALUES
 (10,1),(11,1),(20,1),(21,1),(22,1),(30,1),(31,1),(32,1),(33,1),(40,1),(41,1),(42,1),(43,1),
 (50,2),(51,2),(52,2),(53,2),(54,2),(55,2),(57,2),
 (12,1),(13,1),(14,1),(15,1),(16,1),(58,2),(59,2);

INSERT INTO tbl_KBConditions VALUES
 (11,49),(21,154),(33,153),(40,26),(41,16),(51,164),(53,154),(57,16);

INSERT INTO tbl_KBTests (IDKB, IDTest, sTest, bAlternative) VALUES
 (10,1,'',0),(10,2,'',1),
 (11,3,'',0),(11,0,'Vibrating-slope (box) test for slipform mixtures',1),
 (21,4,'',0),(21,5,'',1),(21,9,'',1),
 (22,6,'',0),
 (31,2,'',0),(31,1,'',1),
 (32,2,'',0),
 (33,7,'',0),(33,8,'',1);

INSERT INTO tbl_KBRecommendations (IDKB, iOrder, sRecommendation) VALUES
 (10,1,'Specify a 28-day compressive strength of at least 3,500 psi (24 MPa).'),
 (10,2,'Where flexural testing is preferred, specify a 28-day modulus of rupture of 550 psi (3.8 MPa).'),
 (11,1,'Aim for a slump of 1 to 2 in. (25 to 50 mm) at the paver.'),
 (11,0,'Use a well-graded combined aggregate to keep the edges standing behind the slipform paver.'),
 (20,1,'Specify a 28-day compressive strength of at least 4,000 psi (28 MPa).'),
 (20,2,'Specify a 28-day modulus of rupture of 600 psi (4.1 MPa).'),
 (21,1,'Target 6 percent total air (range 5 to 8 percent) in the fresh concrete.'),
 (21,2,'Accept a spacing factor up to 0.008 in. (0.20 mm) in hardened concrete.'),
 (22,1,'Check yield and density against the mixture design at the start of paving and daily.'),
 (30,1,'Specify a 28-day compressive strength of at least 4,500 psi (31 MPa).'),
 (30,2,'Specify a 28-day modulus of rupture of 650 psi (4.5 MPa).'),
 (31,1,'Use a flexural strength of at least 650 psi (4.5 MPa) with hard, wear-resistant aggregate.'),
 (32,1,'Design the slab thickness for the expected traffic with a modulus of rupture of 650 psi (4.5 MPa).'),
 (33,1,'Limit mass loss to a visual rating of 1 or better after 50 cycles.'),
 (40,0,'Keep the concrete temperature below 95 °F (35 °C) at placement and start curing promptly.'),
 (40,0,'Use evaporation retarders or fog spraying when the evaporation rate exceeds 0.2 lb/ft²/h.'),
 (41,0,'Keep the concrete above 50 °F (10 °C) for at least three days with insulating blankets.'),
 (42,0,'Apply curing compound at the rate recommended by the manufacturer as soon as bleeding stops.'),
 (43,0,'Do not add water to the surface during finishing.'),
 (50,0,'Use potable water or water that meets ASTM C1602 for mixing.'),
 (51,0,'Use Type II cement for moderate sulfate exposure and Type V for severe exposure.'),
 (52,0,'Replace 20 to 30 percent of the cement with Class F fly ash when the aggregate is reactive.'),
 (53,0,'Use an air-entraining admixture meeting ASTM C260 and adjust the dosage to the target air content.'),
 (54,0,'Select coarse aggregate with a Los Angeles abrasion loss below 40 percent.'),
 (56,0,'Replace 35 to 50 percent of the cement with slag cement when the aggregate is reactive.'),
 (57,0,'Use a non-chloride accelerator in reinforced pavements placed in cold weather.'),
 (12,0,'Specify portland cement meeting ASTM C150 or blended cement meeting ASTM C595, of the type the exposure calls for.'),
 (13,0,'Specify coarse aggregate meeting ASTM C33 for the weathering region, sound and free of deleterious particles.'),
 (14,0,'Specify mixing water meeting ASTM C1602, with limits on chlorides, sulfates and alkalis.'),
 (15,0,'Specify fly ash meeting ASTM C618 and slag cement meeting ASTM C989 where they are used.'),
 (16,0,'Specify air-entraining admixtures meeting ASTM C260 and chemical admixtures meeting ASTM C494.'),
 (58,0,'Use Type III cement where the pavement must carry traffic within one to three days of placement.'),
 (59,0,'Consider crushed stone coarse aggregate where a high flexural strength is required; its rough, angular particles bond well with the paste.');

INSERT INTO tbl_KBObservations (IDKB, sObservation) VALUES
 (21,'Inadequate air-void systems are the most common cause of freeze-thaw damage in pavements.'),
 (41,'Concrete that freezes before reaching 500 psi (3.5 MPa) may lose much of its potential strength.'),
 (50,'Impurities in non-potable water can change setting time and reduce strength.'),
 (52,'Some Class C fly ashes are less effective against alkali-silica reaction than Class F fly ash.'),
 (55,'Smooth, rounded gravel may reduce the bond between paste and aggregate and lower flexural strength.'),
 (57,'Calcium chloride accelerators increase the risk of corrosion of embedded steel.'),
 (58,'Type III cement releases its heat faster and raises the risk of early-age cracking, above all in hot weather.'),
 (59,'Angular crushed stone needs more paste, or a water reducer, than rounded gravel for the same workability.');

INSERT INTO tbl_KBReferences VALUES
 (10,1),(10,2),(11,1),(20,1),(20,2),(21,1),(21,3),(22,2),(30,1),(31,1),(32,6),(33,3),
 (40,4),(41,5),(42,1),(43,3),(50,2),(51,2),(51,7),(52,8),(52,1),(53,3),(54,1),(55,2),(57,5),
 (12,2),(13,1),(14,2),(15,1),(16,1),(58,2),(59,1);

INSERT INTO tbl_KBMaterials VALUES
 (50,1,0,1),(50,3,0,0),
 (51,10,0,1),(51,12,0,0),(51,14,0,0),
 (52,30,0,0),(52,31,0,0),(52,32,0,0),
 (53,45,0,1),(53,60,0,0),
 (54,20,12,1),(54,23,0,0),
 (55,24,3,1),
 (56,30,0,0),(56,34,0,0),
 (57,40,0,1),(57,41,0,0),
 (58,13,0,0),
 (59,23,0,0);

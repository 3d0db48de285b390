using ImageGear.Core;

namespace ImageGear.Formats.IPTC
{
	#region StandardPropertiesKeys
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCFileFormatID
	{
		/// <summary>Not documented</summary>
		NoObjectData = 0,
		/// <summary>Not documented</summary>
		IPTCNAADigitalNewsphotoParameterRecord = 1,
		/// <summary>Not documented</summary>
		IPTC7901RecommendedMessageFormat = 2,
		/// <summary>Not documented</summary>
		TIFF = 3,
		/// <summary>Not documented</summary>
		Illustrator = 4,
		/// <summary>Not documented</summary>
		AppleSingle = 5,
		/// <summary>Not documented</summary>
		NAA_89_3_ANPA_1312 = 6,
		/// <summary>Not documented</summary>
		MacBinaryII = 7,
		/// <summary>Not documented</summary>
		UCOFF = 8,
		/// <summary>Not documented</summary>
		UPI_ANPA_1312_Variant = 9,
		/// <summary>Not documented</summary>
		UPIDownLoadMessage = 10,
		/// <summary>Not documented</summary>
		JFIF = 11,
		/// <summary>Not documented</summary>
		PhotoCD = 12,
		/// <summary>Not documented</summary>
		BMP = 13,
		/// <summary>Not documented</summary>
		WAV = 14,
		/// <summary>Not documented</summary>
		AVI = 15,
		/// <summary>Not documented</summary>
		Executable = 16,
		/// <summary>Not documented</summary>
		ZIP = 17,
		/// <summary>Not documented</summary>
		AIFF = 18,
		/// <summary>Not documented</summary>
		RIFFWave = 19,
		/// <summary>Not documented</summary>
		Freehand = 20,
		/// <summary>Not documented</summary>
		HTML = 21,
		/// <summary>Not documented</summary>
		MPEG2AudioLayer2 = 22,
		/// <summary>Not documented</summary>
		MPEG2AudioLayer3 = 23,
		/// <summary>Not documented</summary>
		PDF = 24,
		/// <summary>Not documented</summary>
		NITF = 25,
		/// <summary>Not documented</summary>
		TAR = 26,
		/// <summary>Not documented</summary>
		TTNITF = 27,
		/// <summary>Not documented</summary>
		RBNITF = 28,
		/// <summary>Not documented</summary>
		CorelDraw = 29,
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCObjectAttributeNumber
	{
		/// <summary>Not documented</summary>
		Current = 1,
		/// <summary>Not documented</summary>
		Analysis = 2,
		/// <summary>Not documented</summary>
		ArchiveMaterial = 3,
		/// <summary>Not documented</summary>
		Background = 4,
		/// <summary>Not documented</summary>
		Feature = 5,
		/// <summary>Not documented</summary>
		Forecast = 6,
		/// <summary>Not documented</summary>
		History = 7,
		/// <summary>Not documented</summary>
		Obituary = 8,
		/// <summary>Not documented</summary>
		Opinion = 9,
		/// <summary>Not documented</summary>
		PollsAndSurveys = 10,
		/// <summary>Not documented</summary>
		Profile = 11,
		/// <summary>Not documented</summary>
		ResultsListingsAndTables = 12,
		/// <summary>Not documented</summary>
		SideBarAndSupportingInformation = 13,
		/// <summary>Not documented</summary>
		Summary = 14,
		/// <summary>Not documented</summary>
		TranscriptAndVerbatim = 15,
		/// <summary>Not documented</summary>
		Interview = 16,
		/// <summary>Not documented</summary>
		FromTheScene = 17,
		/// <summary>Not documented</summary>
		Retrospective = 18,
		/// <summary>Not documented</summary>
		Statistics = 19,
		/// <summary>Not documented</summary>
		Update = 20,
		/// <summary>Not documented</summary>
		WrapUp = 21,
		/// <summary>Not documented</summary>
		PressRelease = 22,
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCSubjectReferenceNumber
	{
		#region top level
		/// <summary>Top level subject</summary>
		ArtsCultureEntertainment = 1000000,
		/// <summary>Top level subject</summary>
		CrimeLawJustice = 2000000,
		/// <summary>Top level subject</summary>
		DisastersAccidents = 3000000,
		/// <summary>Top level subject</summary>
		EconomyBusinessFinance = 4000000,
		/// <summary>Top level subject</summary>
		Education = 5000000,
		/// <summary>Top level subject</summary>
		EnvironmentalIssues = 6000000,
		/// <summary>Top level subject</summary>
		Health = 7000000,
		/// <summary>Top level subject</summary>
		HumanInterest = 8000000,
		/// <summary>Top level subject</summary>
		Labour = 9000000,
		/// <summary>Top level subject</summary>
		LifestyleAndLeisure = 10000000,
		/// <summary>Top level subject</summary>
		Politics = 11000000,
		/// <summary>Top level subject</summary>
		ReligionAndBelief = 12000000,
		/// <summary>Top level subject</summary>
		ScienceAndTechnology = 13000000,
		/// <summary>Top level subject</summary>
		SocialIssues = 14000000,
		/// <summary>Top level subject</summary>
		Sport = 15000000,
		/// <summary>Top level subject</summary>
		UnrestConflictsWar = 16000000,
		/// <summary>Top level subject</summary>
		Weather = 17000000,
		#endregion
		#region ArtsCulteureEntertainment
		/// <summary>Subject</summary>
		Archaeology = 1001000,
		/// <summary>Subject</summary>
		Architecture = 1002000,
		/// <summary>Subject</summary>
		Bullfighting = 1003000,
		/// <summary>Subject</summary>
		Carnival = 1004000,
		/// <summary>Subject</summary>
		Cinema = 1005000,
		/// <summary>Subject</summary>
		Dance = 1006000,
		/// <summary>Subject</summary>
		Fashion = 1007000,
		/// <summary>Subject</summary>
		Language = 1008000,
		/// <summary>Subject</summary>
		LibrariesAndMuseums = 1009000,
		/// <summary>Subject</summary>
		Literature = 1010000,
		/// <summary>Subject</summary>
		Music = 1011000,
		/// <summary>Subject</summary>
		Painting = 1012000,
		/// <summary>Subject</summary>
		Photography = 1013000,
		/// <summary>Subject</summary>
		Radio = 1014000,
		/// <summary>Subject</summary>
		Sculpture = 1015000,
		/// <summary>Subject</summary>
		Television = 1016000,
		/// <summary>Subject</summary>
		Theatre = 1017000,
		#endregion
		#region CrimeLawJustice
		/// <summary>Subject</summary>
		Crime = 2001000,
		/// <summary>Subject</summary>
		Judiciary = 2002000,
		/// <summary>Subject</summary>
		Police = 2003000,
		/// <summary>Subject</summary>
		Punishment = 2004000,
		/// <summary>Subject</summary>
		Prison = 2005000,
		#endregion
		#region DisastersAccidents
		/// <summary>Subject</summary>
		Drought = 3001000,
		/// <summary>Subject</summary>
		Earthquake = 3002000,
		/// <summary>Subject</summary>
		Famine = 3003000,
		/// <summary>Subject</summary>
		Fire = 3004000,
		/// <summary>Subject</summary>
		Flood = 3005000,
		/// <summary>Subject</summary>
		IndustrialAccident = 3006000,
		/// <summary>Subject</summary>
		MeteorologicalDisaster = 3007000,
		/// <summary>Subject</summary>
		NuclearAccident = 3008000,
		/// <summary>Subject</summary>
		Pollution = 3009000,
		/// <summary>Subject</summary>
		TransportAccident = 3010000,
		/// <summary>Subject</summary>
		VolcanicEruption = 3011000,
		#endregion
		#region EconomyBusinessFinance
		/// <summary>Subject</summary>
		Agriculture = 4001000,
		/// <summary>Subject</summary>
		Chemicals = 4002000,
		/// <summary>Subject</summary>
		ComputingAndInformationTechnology = 4003000,
		/// <summary>Subject</summary>
		ConstructionAndProperty = 4004000,
		/// <summary>Subject</summary>
		EnergyAndResources = 4005000,
		/// <summary>Subject</summary>
		FinancialAndBusinessServices = 4006000,
		/// <summary>Subject</summary>
		GoodsDistribution = 4007000,
		/// <summary>Subject</summary>
		MacroEconomics = 4008000,
		/// <summary>Subject</summary>
		Markets = 4009000,
		/// <summary>Subject</summary>
		Media = 4010000,
		/// <summary>Subject</summary>
		MetalGoodsAndEngineering = 4011000,
		/// <summary>Subject</summary>
		MetalsAndMinerals = 4012000,
		/// <summary>Subject</summary>
		ProcessIndustries = 4013000,
		/// <summary>Subject</summary>
		TourismAndLeisure = 4014000,
		/// <summary>Subject</summary>
		Transport = 4015000,
		#endregion
		#region Education
		/// <summary>Subject</summary>
		AdultEducation = 5001000,
		/// <summary>Subject</summary>
		FurtherEducation = 5002000,
		/// <summary>Subject</summary>
		ParentOrganisations = 5003000,
		/// <summary>Subject</summary>
		Preschooling = 5004000,
		/// <summary>Subject</summary>
		Schools = 5005000,
		/// <summary>Subject</summary>
		TeachersUnions = 5006000,
		/// <summary>Subject</summary>
		University = 5007000,
		#endregion
		#region EnvironmentalIssues
		/// <summary>Subject</summary>
		AlternativeEnergy = 6001000,
		/// <summary>Subject</summary>
		Conservation = 6002000,
		/// <summary>Subject</summary>
		EnergySavings = 6003000,
		/// <summary>Subject</summary>
		EnvironmentalPolitics = 6004000,
		/// <summary>Subject</summary>
		EnvironmentalPollution = 6005000,
		/// <summary>Subject</summary>
		NaturalResources = 6006000,
		/// <summary>Subject</summary>
		Nature = 6007000,
		/// <summary>Subject</summary>
		Population = 6008000,
		/// <summary>Subject</summary>
		Waste = 6009000,
		/// <summary>Subject</summary>
		WaterSupplies = 6010000,
		#endregion
		#region Health
		/// <summary>Subject</summary>
		Diseases = 7001000,
		/// <summary>Subject</summary>
		EpidemicAndPlague = 7002000,
		/// <summary>Subject</summary>
		HealthTreatment = 7003000,
		/// <summary>Subject</summary>
		HealthOrganisations = 7004000,
		/// <summary>Subject</summary>
		MedicalResearch = 7005000,
		/// <summary>Subject</summary>
		MedicalStaff = 7006000,
		/// <summary>Subject</summary>
		Medicines = 7007000,
		/// <summary>Subject</summary>
		PreventativeMedicine = 7008000,
		#endregion
		#region HumanInterest
		/// <summary>Subject</summary>
		Animals = 8001000,
		/// <summary>Subject</summary>
		Curiosities = 8002000,
		/// <summary>Subject</summary>
		People = 8003000,
		#endregion
		#region Labour
		/// <summary>Subject</summary>
		Apprentices = 9001000,
		/// <summary>Subject</summary>
		CollectiveContracts = 9002000,
		/// <summary>Subject</summary>
		Employment = 9003000,
		/// <summary>Subject</summary>
		LabourDispute = 9004000,
		/// <summary>Subject</summary>
		LabourLegislation = 9005000,
		/// <summary>Subject</summary>
		Retirement = 9006000,
		/// <summary>Subject</summary>
		Retraining = 9007000,
		/// <summary>Subject</summary>
		Strike = 9008000,
		/// <summary>Subject</summary>
		Unemployment = 9009000,
		/// <summary>Subject</summary>
		Unions = 9010000,
		/// <summary>Subject</summary>
		WagesAndPensions = 9011000,
		/// <summary>Subject</summary>
		WorkRelations = 9012000,
		#endregion
		#region Lifestyle
		/// <summary>Subject</summary>
		Games = 10001000,
		/// <summary>Subject</summary>
		GamingAndLotteries = 10002000,
		/// <summary>Subject</summary>
		Gastronomy = 10003000,
		/// <summary>Subject</summary>
		Hobbies = 10004000,
		/// <summary>Subject</summary>
		HolidaysAndVacations = 10005000,
		/// <summary>Subject</summary>
		Tourism = 10006000,
		#endregion
		#region Politics
		/// <summary>Subject</summary>
		Defence = 11001000,
		/// <summary>Subject</summary>
		Diplomacy = 11002000,
		/// <summary>Subject</summary>
		Elections = 11003000,
		/// <summary>Subject</summary>
		EspionageAndIntelligence = 11004000,
		/// <summary>Subject</summary>
		ForeignAid = 11005000,
		/// <summary>Subject</summary>
		Government = 11006000,
		/// <summary>Subject</summary>
		HumanRights = 11007000,
		/// <summary>Subject</summary>
		LocalAuthorities = 11008000,
		/// <summary>Subject</summary>
		Parliament = 11009000,
		/// <summary>Subject</summary>
		Parties = 11010000,
		/// <summary>Subject</summary>
		Refugees = 11011000,
		/// <summary>Subject</summary>
		RegionalAuthorities = 11012000,
		/// <summary>Subject</summary>
		StateBudget = 11013000,
		/// <summary>Subject</summary>
		TreatiesAndOrganisations = 11014000,
		#endregion
		#region ReligionAndBelief
		/// <summary>Subject</summary>
		CultsAndSects = 12001000,
		/// <summary>Subject</summary>
		Faith = 12002000,
		/// <summary>Subject</summary>
		FreeMasonry = 12003000,
		/// <summary>Subject</summary>
		ReligiousInstitutions = 12004000,
		#endregion
		#region ScienceAndTechnology
		/// <summary>Subject</summary>
		AppliedSciences = 13001000,
		/// <summary>Subject</summary>
		Engineering = 13002000,
		/// <summary>Subject</summary>
		HumanSciences = 13003000,
		/// <summary>Subject</summary>
		NaturalSciences = 13004000,
		/// <summary>Subject</summary>
		PhilosophicalSciences = 13005000,
		/// <summary>Subject</summary>
		Research = 13006000,
		/// <summary>Subject</summary>
		ScientificExploration = 13007000,
		/// <summary>Subject</summary>
		SpaceProgrammes = 13008000,
		#endregion
		#region SocialIssues
		/// <summary>Subject</summary>
		Addiction = 14001000,
		/// <summary>Subject</summary>
		Charity = 14002000,
		/// <summary>Subject</summary>
		Demographics = 14003000,
		/// <summary>Subject</summary>
		Disabled = 14004000,
		/// <summary>Subject</summary>
		Euthanasia = 14005000,
		/// <summary>Subject</summary>
		Family = 14006000,
		/// <summary>Subject</summary>
		FamilyPlanning = 14007000,
		/// <summary>Subject</summary>
		HealthInsurance = 14008000,
		/// <summary>Subject</summary>
		Homelessness = 14009000,
		/// <summary>Subject</summary>
		MinorityGroups = 14010000,
		/// <summary>Subject</summary>
		Pornography = 14011000,
		/// <summary>Subject</summary>
		Poverty = 14012000,
		/// <summary>Subject</summary>
		Prostitution = 14013000,
		/// <summary>Subject</summary>
		Racism = 14014000,
		/// <summary>Subject</summary>
		Welfare = 14015000,
		#endregion
		#region Sport
		/// <summary>Subject</summary>
		AeroAndAviationSports = 15001000,
		/// <summary>Subject</summary>
		AlpineSkiing = 15002000,
		/// <summary>Subject</summary>
		AmericanFootball = 15003000,
		/// <summary>Subject</summary>
		Archery = 15004000,
		/// <summary>Subject</summary>
		AthleticsTrackField = 15005000,
		/// <summary>Subject</summary>
		Badminton = 15006000,
		/// <summary>Subject</summary>
		Baseball = 15007000,
		/// <summary>Subject</summary>
		Basketball = 15008000,
		/// <summary>Subject</summary>
		Biathlon = 15009000,
		/// <summary>Subject</summary>
		BilliardsSnookerPool = 15010000,
		/// <summary>Subject</summary>
		Bobsleigh = 15011000,
		/// <summary>Subject</summary>
		Bowling = 15012000,
		/// <summary>Subject</summary>
		BowlsAndPetanque = 15013000,
		/// <summary>Subject</summary>
		Boxing = 15014000,
		/// <summary>Subject</summary>
		CanoeingAndKayaking = 15015000,
		/// <summary>Subject</summary>
		Climbing = 15016000,
		/// <summary>Subject</summary>
		Cricket = 15017000,
		/// <summary>Subject</summary>
		Curling = 15018000,
		/// <summary>Subject</summary>
		Cycling = 15019000,
		/// <summary>Subject</summary>
		Dancing = 15020000,
		/// <summary>Subject</summary>
		Diving = 15021000,
		/// <summary>Subject</summary>
		Equestrian = 15022000,
		/// <summary>Subject</summary>
		Fencing = 15023000,
		/// <summary>Subject</summary>
		FieldHockey = 15024000,
		/// <summary>Subject</summary>
		FigureSkating = 15025000,
		/// <summary>Subject</summary>
		FreestyleSkiing = 15026000,
		/// <summary>Subject</summary>
		Golf = 15027000,
		/// <summary>Subject</summary>
		Gymnastics = 15028000,
		/// <summary>Subject</summary>
		Handball_Team = 15029000,
		/// <summary>Subject</summary>
		HorseRacingAndHarnessRacing = 15030000,
		/// <summary>Subject</summary>
		IceHockey = 15031000,
		/// <summary>Subject</summary>
		JaiAlai_Pelota = 15032000,
		/// <summary>Subject</summary>
		Judo = 15033000,
		/// <summary>Subject</summary>
		Karate = 15034000,
		/// <summary>Subject</summary>
		Lacrosse = 15035000,
		/// <summary>Subject</summary>
		Luge = 15036000,
		/// <summary>Subject</summary>
		Marathon = 15037000,
		/// <summary>Subject</summary>
		ModernPentathlon = 15038000,
		/// <summary>Subject</summary>
		MotorRacing = 15039000,
		/// <summary>Subject</summary>
		MotorRallying = 15040000,
		/// <summary>Subject</summary>
		Motorcycling = 15041000,
		/// <summary>Subject</summary>
		Netball = 15042000,
		/// <summary>Subject</summary>
		NordicSkiing = 15043000,
		/// <summary>Subject</summary>
		Orienteering = 15044000,
		/// <summary>Subject</summary>
		Polo = 15045000,
		/// <summary>Subject</summary>
		PowerBoating = 15046000,
		/// <summary>Subject</summary>
		Rowing = 15047000,
		/// <summary>Subject</summary>
		RugbyLeague = 15048000,
		/// <summary>Subject</summary>
		RugbyUnion = 15049000,
		/// <summary>Subject</summary>
		Sailing = 15050000,
		/// <summary>Subject</summary>
		Shooting = 15051000,
		/// <summary>Subject</summary>
		SkiJumping = 15052000,
		/// <summary>Subject</summary>
		SnowBoarding = 15053000,
		/// <summary>Subject</summary>
		Soccer = 15054000,
		/// <summary>Subject</summary>
		Softball = 15055000,
		/// <summary>Subject</summary>
		SpeedSkating = 15056000,
		/// <summary>Subject</summary>
		Speedway = 15057000,
		/// <summary>Subject</summary>
		SportsOrganisations = 15058000,
		/// <summary>Subject</summary>
		Squash = 15059000,
		/// <summary>Subject</summary>
		SumoWrestling = 15060000,
		/// <summary>Subject</summary>
		Surfing = 15061000,
		/// <summary>Subject</summary>
		Swimming = 15062000,
		/// <summary>Subject</summary>
		TableTennis = 15063000,
		/// <summary>Subject</summary>
		TaekwonDo = 15064000,
		/// <summary>Subject</summary>
		Tennis = 15065000,
		/// <summary>Subject</summary>
		Triathlon = 15066000,
		/// <summary>Subject</summary>
		Volleyball = 15067000,
		/// <summary>Subject</summary>
		WaterPolo = 15068000,
		/// <summary>Subject</summary>
		WaterSkiing = 15069000,
		/// <summary>Subject</summary>
		Weightlifting = 15070000,
		/// <summary>Subject</summary>
		Windsurfing = 15071000,
		/// <summary>Subject</summary>
		Wrestling = 15072000,
		#endregion
		#region UnrestConflictsAndWar
		/// <summary>Subject</summary>
		ActsOfTerror = 16001000,
		/// <summary>Subject</summary>
		ArmedConflict = 16002000,
		/// <summary>Subject</summary>
		CivilUnrest = 16003000,
		/// <summary>Subject</summary>
		CoupDEtat = 16004000,
		/// <summary>Subject</summary>
		GuerrillaActivities = 16005000,
		/// <summary>Subject</summary>
		Massacre = 16006000,
		/// <summary>Subject</summary>
		Riots = 16007000,
		/// <summary>Subject</summary>
		ViolentDemonstrations = 16008000,
		/// <summary>Subject</summary>
		War = 16009000,
		#endregion
		#region Weather
		/// <summary>Subject</summary>
		Forecasts = 17001000,
		/// <summary>Subject</summary>
		GlobalChange = 17002000,
		/// <summary>Subject</summary>
		Reports = 17003000,
		/// <summary>Subject</summary>
		Statistics = 17004000,
		/// <summary>Subject</summary>
		Warnings = 17005000,
		#endregion
		#region Economy and Business Level2
		#region Agriculture
		/// <summary>Subject</summary>
		ArableFarming = 4001001,
		/// <summary>Subject</summary>
		FishingIndustry = 4001002,
		/// <summary>Subject</summary>
		ForestryAndTimber = 4001003,
		/// <summary>Subject</summary>
		LivestockFarming = 4001004,
		#endregion
		#region Chemicals
		/// <summary>Subject</summary>
		Biotechnology = 4002001,
		/// <summary>Subject</summary>
		Fertilisers = 4002002,
		/// <summary>Subject</summary>
		HealthAndBeautyProducts = 4002003,
		/// <summary>Subject</summary>
		InorganicChemicals = 4002004,
		/// <summary>Subject</summary>
		OrganicChemicals = 4002005,
		/// <summary>Subject</summary>
		Pharmaceuticals = 4002006,
		/// <summary>Subject</summary>
		SyntheticsAndPlastics = 4002007,
		#endregion
		#region Computing and Information Technology
		/// <summary>Subject</summary>
		Hardware = 4003001,
		/// <summary>Subject</summary>
		Networking = 4003002,
		/// <summary>Subject</summary>
		SatelliteTechnology = 4003003,
		/// <summary>Subject</summary>
		SemiconductorsAndActiveComponents = 4003004,
		/// <summary>Subject</summary>
		Software = 4003005,
		/// <summary>Subject</summary>
		TelecommunicationsEquipment = 4003006,
		/// <summary>Subject</summary>
		TelecommunicationsServices = 4003007,
		#endregion
		#region Construction and Property
		/// <summary>Subject</summary>
		HeavyConstruction = 4004001,
		/// <summary>Subject</summary>
		HouseBuilding = 4004002,
		/// <summary>Subject</summary>
		RealEstate = 4004003,
		#endregion
		#region Energy and Resources
		/// <summary>Subject</summary>
		AlternativeEnergy_EnergyAndResources = 4005001,
		/// <summary>Subject</summary>
		Coal = 4005002,
		/// <summary>Subject</summary>
		OilGasDownstreamActivities = 4005003,
		/// <summary>Subject</summary>
		OilGasUpstreamActivities = 4005004,
		/// <summary>Subject</summary>
		NuclearPower = 4005005,
		/// <summary>Subject</summary>
		ElectricityProductionAndDistribution = 4005006,
		/// <summary>Subject</summary>
		WasteManagementAndPollutionControl = 4005007,
		/// <summary>Subject</summary>
		WaterSupply = 4005008,
		#endregion
		#region Financial and Business Services
		/// <summary>Subject</summary>
		AccountancyAndAuditing = 4006001,
		/// <summary>Subject</summary>
		Banking = 4006002,
		/// <summary>Subject</summary>
		ConsultancyServices = 4006003,
		/// <summary>Subject</summary>
		EmploymentAgencies = 4006004,
		/// <summary>Subject</summary>
		HealthcareProviders = 4006005,
		/// <summary>Subject</summary>
		Insurance = 4006006,
		/// <summary>Subject</summary>
		LegalServices = 4006007,
		/// <summary>Subject</summary>
		MarketResearch = 4006008,
		/// <summary>Subject</summary>
		StockBroking = 4006009,
		#endregion
		#region Goods Distribution
		/// <summary>Subject</summary>
		Clothing = 4007001,
		/// <summary>Subject</summary>
		DepartmentStores = 4007002,
		/// <summary>Subject</summary>
		Food = 4007003,
		/// <summary>Subject</summary>
		MailOrder = 4007004,
		/// <summary>Subject</summary>
		Retail = 4007005,
		/// <summary>Subject</summary>
		SpecialityStores = 4007006,
		/// <summary>Subject</summary>
		Wholesale = 4007007,
		#endregion
		#region Macroeconomics
		/// <summary>Subject</summary>
		CentralBanks = 4008001,
		/// <summary>Subject</summary>
		ConsumerIssues = 4008002,
		/// <summary>Subject</summary>
		DebtMarkets = 4008003,
		/// <summary>Subject</summary>
		EconomicIndicators = 4008004,
		/// <summary>Subject</summary>
		EmergingMarketsDebt = 4008005,
		/// <summary>Subject</summary>
		ForeignExchangeMarkets = 4008006,
		/// <summary>Subject</summary>
		GovernmentAid = 4008007,
		/// <summary>Subject</summary>
		GovernmentDebt = 4008008,
		/// <summary>Subject</summary>
		InterestRates = 4008009,
		/// <summary>Subject</summary>
		InternationalEconomicInstitutions = 4008010,
		/// <summary>Subject</summary>
		InternationalTradeIssues = 4008011,
		/// <summary>Subject</summary>
		LoanMarkets = 4008012,
		#endregion
		#region Markets
		/// <summary>Subject</summary>
		Energy = 4009001,
		/// <summary>Subject</summary>
		Metals = 4009002,
		/// <summary>Subject</summary>
		Securities = 4009003,
		/// <summary>Subject</summary>
		SoftCommodities = 4009004,
		#endregion
		#region Media
		/// <summary>Subject</summary>
		Advertising = 4010001,
		/// <summary>Subject</summary>
		Books = 4010002,
		/// <summary>Subject</summary>
		Cinema_Media = 4010003,
		/// <summary>Subject</summary>
		NewsAgencies = 4010004,
		/// <summary>Subject</summary>
		NewspaperAndMagazines = 4010005,
		/// <summary>Subject</summary>
		Online = 4010006,
		/// <summary>Subject</summary>
		PublicRelations = 4010007,
		/// <summary>Subject</summary>
		Radio_Media = 4010008,
		/// <summary>Subject</summary>
		SatelliteAndCableServices = 4010009,
		/// <summary>Subject</summary>
		Television_Media = 4010010,
		#endregion
		#region Metal Goods and Engineering
		/// <summary>Subject</summary>
		Aerospace = 4011001,
		/// <summary>Subject</summary>
		AutomotiveEquipment = 4011002,
		/// <summary>Subject</summary>
		DefenceEquipment = 4011003,
		/// <summary>Subject</summary>
		ElectricalAppliances = 4011004,
		/// <summary>Subject</summary>
		HeavyEngineering = 4011005,
		/// <summary>Subject</summary>
		IndustrialComponents = 4011006,
		/// <summary>Subject</summary>
		InstrumentEngineering = 4011007,
		/// <summary>Subject</summary>
		Shipbuilding = 4011008,
		#endregion
		#region Metals and Minerals
		/// <summary>Subject</summary>
		BuildingMaterials = 4012001,
		/// <summary>Subject</summary>
		GoldAndPreciousMaterials = 4012002,
		/// <summary>Subject</summary>
		IronAndSteel = 4012003,
		/// <summary>Subject</summary>
		NonFerrousMetals = 4012004,
		#endregion
		#region Process Industries
		/// <summary>Subject</summary>
		AlcoholicDrinks = 4013001,
		/// <summary>Subject</summary>
		FurnishingsAndFurniture = 4013003,
		/// <summary>Subject</summary>
		PaperAndPackagingProducts = 4013004,
		/// <summary>Subject</summary>
		RubberProducts = 4013005,
		/// <summary>Subject</summary>
		SoftDrinks = 4013006,
		/// <summary>Subject</summary>
		TextilesAndClothing = 4013007,
		/// <summary>Subject</summary>
		Tobacco = 4013008,
		#endregion
		#region Tourism and Leisure
		/// <summary>Subject</summary>
		CasinosAndGambling = 4014001,
		/// <summary>Subject</summary>
		HotelsAndAccommodation = 4014002,
		/// <summary>Subject</summary>
		RecreationalAndSportsGoods = 4014003,
		/// <summary>Subject</summary>
		RestaurantsAndCatering = 4014004,
		/// <summary>Subject</summary>
		TourOperators = 4014005,
		#endregion
		#region Transport
		/// <summary>Subject</summary>
		AirTransport = 4015001,
		/// <summary>Subject</summary>
		Railway = 4015002,
		/// <summary>Subject</summary>
		RoadTransport = 4015003,
		/// <summary>Subject</summary>
		WaterwayAndMaritimeTransport = 4015004,
		#endregion
		#endregion
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCObjectTypeNumber
	{
		/// <summary>Not documented</summary>
		News = 1,
		/// <summary>Not documented</summary>
		Data = 2,
		/// <summary>Not documented</summary>
		Advisory = 3,
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCActionAdvised
	{
		/// <summary>Not documented</summary>
		ObjectKill = 1,
		/// <summary>Not documented</summary>
		ObjectReplace = 2,
		/// <summary>Not documented</summary>
		ObjectAppend = 3,
		/// <summary>Not documented</summary>
		ObjectReference = 4,
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCObjectCycle
	{
		/// <summary>Not documented</summary>
		Morning,
		/// <summary>Not documented</summary>
		Evening,
		/// <summary>Not documented</summary>
		Both
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCSizeMode
	{
		/// <summary>Not documented</summary>
		NotKnown,
		/// <summary>Not documented</summary>
		Known
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCSamplingStructure
	{
		/// <summary>Not documented</summary>
		Orthogonal,
		/// <summary>Not documented</summary>
		Orthogonal_422_4,
		/// <summary>Not documented</summary>
		DefinedWithinCompressionProcess
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCExcursionTolerance
	{
		/// <summary>Not documented</summary>
		NotAllowed,
		/// <summary>Not documented</summary>
		MayOccur
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCAudioChannelMode
	{
		/// <summary>Not documented</summary>
		NoObjectdata,
		/// <summary>Not documented</summary>
		Monaural,
		/// <summary>Not documented</summary>
		Stereo
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCSupplementType
	{
		/// <summary>Not documented</summary>
		NotSupplement = 0,
		/// <summary>Not documented</summary>
		ReducedResolutionImage = 1,
		/// <summary>Not documented</summary>
		Logo = 2,
		/// <summary>Not documented</summary>
		RasterizedCaption = 3
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCImageOrientation
	{
		/// <summary>Not documented</summary>
		Portrait,
		/// <summary>Not documented</summary>
		Landscape,
		/// <summary>Not documented</summary>
		Square
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCAudioContentType
	{
		/// <summary>Not documented</summary>
		Actuality,
		/// <summary>Not documented</summary>
		QuestionAndAnswerSession,
		/// <summary>Not documented</summary>
		MusicTransmittedByItself,
		/// <summary>Not documented</summary>
		ResponseToAQuestion,
		/// <summary>Not documented</summary>
		RawSound,
		/// <summary>Not documented</summary>
		Scener,
		/// <summary>Not documented</summary>
		TextOnly,
		/// <summary>Not documented</summary>
		Voicer,
		/// <summary>Not documented</summary>
		Wrap
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCQuantisationMethod
	{
		/// <summary>Not documented</summary>
		LinearReflectance_Transmittance,
		/// <summary>Not documented</summary>
		LinearDensity,
		/// <summary>Not documented</summary>
		IPTCRefB,
		/// <summary>Not documented</summary>
		LinearDotPercent,
		/// <summary>Not documented</summary>
		APDomesticAnalogue,
		/// <summary>Not documented</summary>
		CompressionMethodSpecific,
		/// <summary>Not documented</summary>
		ColourSpaceSpecific,
		/// <summary>Not documented</summary>
		GammaCompensated
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCInterchangeColourSpace
	{
		/// <summary>Not documented</summary>
		CIEXYZ = 1,
		/// <summary>Not documented</summary>
		SMPTERGB = 2,
		/// <summary>Not documented</summary>
		YUV_K = 3,
		/// <summary>Not documented</summary>
		DeviceDependentRGB = 4,
		/// <summary>Not documented</summary>
		DeviceDependentCMYK = 5,
		/// <summary>Not documented</summary>
		CIELab_K = 6,
		/// <summary>Not documented</summary>
		YCbCr = 7,
		/// <summary>Not documented</summary>
		sRGB = 8
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCImageComponentMode
	{
		/// <summary>Not documented</summary>
		NoObjectData = 0,
		/// <summary>Not documented</summary>
		SingleComponent = 1,
		/// <summary>Not documented</summary>
		MultiComponent2 = 2,
		/// <summary>Not documented</summary>
		MultiComponent3 = 3,
		/// <summary>Not documented</summary>
		MultiComponent4 = 4,
		/// <summary>Not documented</summary>
		SupplementalObjects = 9,
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCImageBuildUpStructure
	{
		/// <summary>Not documented</summary>
		SingleFrame,
		/// <summary>Not documented</summary>
		FrameSequentialInMultipleObjects,
		/// <summary>Not documented</summary>
		FrameSequentialInOneObject,
		/// <summary>Not documented</summary>
		LineSequential,
		/// <summary>Not documented</summary>
		PixelSequential,
		/// <summary>Not documented</summary>
		SpecialInterleavingStructure
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCDataCompressionMethod
	{
		/// <summary>Not documented</summary>
		JPEG = 0x00010101,
		/// <summary>Not documented</summary>
		JFIF_1_01 = 0x00010201,
		/// <summary>Not documented</summary>
		JFIF_1_02 = 0x00010202,
		/// <summary>Not documented</summary>
		Hasselblad_2 = 0x00020101,
		/// <summary>Not documented</summary>
		Hasselblad_3 = 0x00020201
	}

	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCImageColourMode
	{
		/// <summary>Not documented</summary>
		Monochrome,
		/// <summary>Not documented</summary>
		YellowComponent,
		/// <summary>Not documented</summary>
		MagentaComponent,
		/// <summary>Not documented</summary>
		CyanComponent,
		/// <summary>Not documented</summary>
		BlackComponent,
		/// <summary>Not documented</summary>
		RedComponent,
		/// <summary>Not documented</summary>
		GreenComponent,
		/// <summary>Not documented</summary>
		BlueComponent,
		/// <summary>Not documented</summary>
		TextOnly,
		/// <summary>Not documented</summary>
		FullColourCompositeFrameSequential,
		/// <summary>Not documented</summary>
		FullColourCompositeLineSequential,
		/// <summary>Not documented</summary>
		FullColourCompositePixelSequential,
		/// <summary>Not documented</summary>
		FullColourCompositeSpecialInterleaving
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCImageRotation
	{
		/// <summary>Not documented</summary>
		NoRotation = 0,
		/// <summary>Not documented</summary>
		Rotation90Degrees = 1,
		/// <summary>Not documented</summary>
		Rotation180Degrees = 2,
		/// <summary>Not documented</summary>
		Rotation270Degrees = 3
	}
	/// <summary>
	/// Not documented
	/// </summary>
	public enum ImGearIPTCScanningDirection
	{
		/// <summary>Not documented</summary>
		LeftToRight_TopToBottom,
		/// <summary>Not documented</summary>
		RightToLeft_TopToBottom,
		/// <summary>Not documented</summary>
		LeftToRight_BottomToTop,
		/// <summary>Not documented</summary>
		RightToLeft_BottomToTop,
		/// <summary>Not documented</summary>
		TopToBottom_LeftToRight,
		/// <summary>Not documented</summary>
		BottomToTop_LeftToRight,
		/// <summary>Not documented</summary>
		TopToBottom_RightToLeft,
		/// <summary>Not documented</summary>
		BottomToTop_RightToLeft
	}
	#endregion
}

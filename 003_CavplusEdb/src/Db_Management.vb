Imports System.Data.SQLite
''' <summary>
''' Shared helpers that build the project database file, build four smaller print database files,
''' and add newer columns to older project files.
''' </summary>
Public Class Db_Management

    ''' <summary>
    ''' Create Local Project DB 
    ''' </summary>
    ''' <param name="Project_Db_Path">DB Path</param>
    ''' <param name="Project_Db_Name">DB Name</param>
    Public Shared Sub CreateDB(ByVal Project_Db_Path As String, ByVal Project_Db_Name As String)
        ' The path and name are joined with one backslash. For example, "D:\Jobs" and "Plant.db"
        ' give "D:\Jobs\Plant.db", so the folder is expected without a trailing separator.
        Dim newProject_Db_Connection As SQLiteConnection = Nothing
        ' Everything from opening the file to the success box runs inside this Try. No transaction
        ' is begun, so SQLite's autocommit mode commits each CREATE or INSERT as soon as it
        ' executes. All 29 tables are created first, then the 37 indexes, then the three seed
        ' rows, so each index and each insert finds its table already present. No CREATE uses IF
        ' NOT EXISTS. Pointed at a file that already has CHAPTER_TABLE_CABLE, the first statement
        ' throws and nothing is added. REFERENCES to tables created later, such as
        ' PROJECT_DOCUMENT in table 13, are accepted, because SQLite resolves foreign keys only
        ' when rows are written.
        Try
            'Create new SqllConnectioni
            newProject_Db_Connection = New SQLiteConnection("Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";Version=3;New=True;")
            'Open Db
            newProject_Db_Connection.Open()
            'Create SqlCommand ad Execute
            Dim newProject_Db_Command As SQLiteCommand = newProject_Db_Connection.CreateCommand
            'Table 1
            newProject_Db_Command.CommandText = "CREATE TABLE [CHAPTER_TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CHAPTER_NUMBER] Integer Not NULL, 
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 2
            newProject_Db_Command.CommandText = "CREATE TABLE [CHAPTER_TABLE_INTERCONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CHAPTER_NUMBER] Integer Not NULL, 
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 3
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_REFERENCE_DRAWINGS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [DRAWING_NUMBER] VARCHAR(250),
                                        [DRAWING_TITLE] VARCHAR(250), 
                                        [DRAWING_NOTE] VARCHAR(250),
                                        [DRAWING_REV] VARCHAR(250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_NOTE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_REV]) <= 250), 
                                        CHECK(LENGTH([DRAWING_NUMBER]) <= 250), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 4
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] BOOLEAN, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250),
                                        CHECK(LENGTH([Format]) <= 250),
                                        CHECK(LENGTH([SCALE_DOC]) <= 250),
                                        CHECK(LENGTH([REPLACES]) <= 250),
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2),
                                        CHECK(LENGTH([REPLACED_BY]) <= 250),
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250),
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250),
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250),
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250),
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250),
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250),
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250),
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250),
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 5
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_CABLE_INSTALLATION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] BOOLEAN, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250),
                                        CHECK(LENGTH([Format]) <= 250),
                                        CHECK(LENGTH([SCALE_DOC]) <= 250),
                                        CHECK(LENGTH([REPLACES]) <= 250),
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2),
                                        CHECK(LENGTH([REPLACED_BY]) <= 250),
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250),
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250),
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250),
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250),
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250),
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250),
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250),
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250),
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 6
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_INTERCONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] BOOLEAN, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250),
                                        CHECK(LENGTH([Format]) <= 250),
                                        CHECK(LENGTH([SCALE_DOC]) <= 250),
                                        CHECK(LENGTH([REPLACES]) <= 250),
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2),
                                        CHECK(LENGTH([REPLACED_BY]) <= 250),
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250),
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250),
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250),
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250),
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250),
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250),
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250),
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250),
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 7
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_REEL](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] BOOLEAN, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250),
                                        CHECK(LENGTH([Format]) <= 250),
                                        CHECK(LENGTH([SCALE_DOC]) <= 250),
                                        CHECK(LENGTH([REPLACES]) <= 250),
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2),
                                        CHECK(LENGTH([REPLACED_BY]) <= 250),
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250),
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250),
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250),
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250),
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250),
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250),
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250),
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250),
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 8
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] BOOLEAN, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250),
                                        CHECK(LENGTH([Format]) <= 250),
                                        CHECK(LENGTH([SCALE_DOC]) <= 250),
                                        CHECK(LENGTH([REPLACES]) <= 250),
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2),
                                        CHECK(LENGTH([REPLACED_BY]) <= 250),
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250),
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250),
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250),
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250),
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250),
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250),
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250),
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250),
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 9
            newProject_Db_Command.CommandText = "CREATE TABLE [NETWORK_EVENT](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [EVENT_DATE] Date Default NULL, 
                                        [EVENT_USERNAME] VARCHAR(100),
                                        [EVENT_DESCRIPTION] VARCHAR(1000),
                                        CHECK(LENGTH([EVENT_DESCRIPTION]) <= 1000),
                                        CHECK(LENGTH([EVENT_USERNAME]) <= 100));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 10
            newProject_Db_Command.CommandText = "CREATE TABLE [NETWORK_LOCKED](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_USERNAME] VARCHAR(100) Not NULL, 
                                        [PROJECT_USERDATE] Date Default NULL, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [PROJECT_USER_NOTE] VARCHAR(250),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50),
                                        CHECK(LENGTH([PROJECT_USER_NOTE]) <= 250),
                                        CHECK(LENGTH([PROJECT_USERNAME]) <= 100));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 11
            newProject_Db_Command.CommandText = "CREATE TABLE [NETWORK_STATISTIC](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [STATISTICS_INFO] VARCHAR(250) Not NULL, 
                                        CHECK(LENGTH([STATISTICS_INFO]) <= 250));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 12
            newProject_Db_Command.CommandText = "CREATE TABLE [NETWORK_VERSION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [VERSION_1] Integer Not NULL, 
                                        [VERSION_2] Integer Not NULL, 
                                        [VERSION_3] Integer Not NULL, 
                                        [VERSION_4] Integer Not NULL, 
                                        [VERSION_DB] VARCHAR(10),
                                        [VERSION_DATE] Date Default NULL, 
                                        [VERSION_NOTE] VARCHAR(250),
                                        CHECK(LENGTH([VERSION_NOTE]) <= 250),
                                        CHECK(LENGTH([VERSION_DB]) <= 250));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 13
            newProject_Db_Command.CommandText = "CREATE TABLE [PROJECT_DOCUMENT](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_CONTRACT] VARCHAR(10) Not NULL, 
                                        [PROJECT_AREA] VARCHAR(10) Not NULL, 
                                        [PROJECT_AREA_REFERENCE] VARCHAR(1),
                                        [PROJECT_PLANT_TYPE] VARCHAR(10) Not NULL, 
                                        [PROJECT_DOCUMENT_TYPE] VARCHAR(10) Not NULL, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL UNIQUE, 
                                        [PROJECT_DESCRIPTION] VARCHAR(250),
                                        [PROJECT_CREATION_DATE] Date Default NULL, 
                                        [PROJECT_CREATION_USER] VARCHAR(100) Not NULL, 
                                        [PROJECT_LENGUAGE_1] VARCHAR(1) Not NULL, 
                                        [PROJECT_LENGUAGE_2] VARCHAR(1),
                                        [PROJECT_LOCAL_LOCKED] Boolean, 
                                        [PROJECT_LOCAL_LOCKED_DATE] VARCHAR(50),
                                        [PROJECT_LOCAL_NOTE] VARCHAR(250), 
                                        [PROJECT_NOTE] VARCHAR(250),
                                        [PROJECT_WP_CABLELIST_NUMBER] VARCHAR(100), 
                                        [PROJECT_WP_SYSTEM_PLANT] VARCHAR(250) Not NULL, 
                                        [PROJECT_WP_MACRO_AREA] VARCHAR(250) Not NULL, 
                                        [PROJECT_WP_NATION] VARCHAR(250),
                                        [PROJECT_WP_REGION] VARCHAR(250), 
                                        [PROJECT_WP_LATITUDE] FLOAT,
                                        [PROJECT_WP_LONGITUDE] FLOAT, 
                                        [PROJECT_SIZE_VOLTAGE] Integer,
                                        [PROJECT_SIZE_TEMPERATURE_AMBIENT] Integer, 
                                        [PROJECT_SIZE_TEMPERATURE_GROUND] Integer,
                                        CHECK(LENGTH([PROJECT_WP_REGION]) <= 250),
                                        CHECK(LENGTH([PROJECT_WP_NATION]) <= 250),
                                        CHECK(LENGTH([PROJECT_WP_MACRO_AREA]) <= 250),
                                        CHECK(LENGTH([PROJECT_WP_SYSTEM_PLANT]) <= 250),
                                        CHECK(LENGTH([PROJECT_WP_CABLELIST_NUMBER]) <= 100),
                                        CHECK(LENGTH([PROJECT_NOTE]) <= 250),
                                        CHECK(LENGTH([PROJECT_LENGUAGE_2]) <= 1),
                                        CHECK(LENGTH([PROJECT_LENGUAGE_1]) <= 1),
                                        CHECK(LENGTH([PROJECT_CREATION_USER]) <= 100),
                                        CHECK(LENGTH([PROJECT_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50),
                                        CHECK(LENGTH([PROJECT_DOCUMENT_TYPE]) <= 10),
                                        CHECK(LENGTH([PROJECT_PLANT_TYPE]) <= 10),
                                        CHECK(LENGTH([PROJECT_AREA]) <= 10),
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),
                                        CHECK(LENGTH([PROJECT_LOCAL_LOCKED_DATE]) <= 50),
                                        CHECK(LENGTH([PROJECT_LOCAL_NOTE]) <= 250));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 14
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [CABLE_SECTION] VARCHAR(14) Not NULL, 
                                        [CABLE_TYPE] VARCHAR(12) Not NULL, 
                                        [CABLE_DIAMETER] FLOAT Not NULL, 
                                        [CABLE_DESCRIPTION_1] VARCHAR(25),
                                        [CABLE_DESCRIPTION_2] VARCHAR(25), 
                                        [CABLE_DESCRIPTION_3] VARCHAR(25),
                                        [WIRE_CODE] VARCHAR(15) Not NULL REFERENCES [SYSTEM_WIRE]([WIRE_CODE]) ON UPDATE CASCADE, 
                                        [GROUP_CABLE] VARCHAR(50),
                                        [GROUP_FAVOURITE] VARCHAR(250), 
                                        [WP_CABLE_TYPE] VARCHAR(250),
                                        [WP_CABLE_TYPOLOGY] VARCHAR(250), 
                                        [WP_SECTION_GROUP] VARCHAR(250),
                                        [WP_CABLE_WIRES] VARCHAR(250), 
                                        CHECK(LENGTH([WP_CABLE_WIRES]) <= 250), 
                                        CHECK(LENGTH([WP_SECTION_GROUP]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPOLOGY]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPE]) <= 250), 
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250), 
                                        CHECK(LENGTH([GROUP_CABLE]) <= 50), 
                                        CHECK(LENGTH([WIRE_CODE]) <= 15), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_3]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_2]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_1]) <= 25), 
                                        CHECK(LENGTH([CABLE_SECTION]) <= 14), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 15
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_REEL](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [REEL_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [REEL_CABLE_DIAMETER] FLOAT,
                                        [REEL_DIAMETER] FLOAT, 
                                        [REEL_LENGTH_MAX] FLOAT,
                                        [REEL_WEIGHT] FLOAT, 
                                        [REEL_DESCRIPTION_1] VARCHAR(25),
                                        [REEL_DESCRIPTION_2] VARCHAR(25), 
                                        [REEL_DESCRIPTION_3] VARCHAR(25),
                                        [GROUP_REEL] VARCHAR(50), 
                                        [GROUP_FOVOURITE] VARCHAR(250),
                                        CHECK(LENGTH([GROUP_FOVOURITE]) <= 250),
                                        CHECK(LENGTH([GROUP_REEL]) <= 50),
                                        CHECK(LENGTH([REEL_DESCRIPTION_3]) <= 25),
                                        CHECK(LENGTH([REEL_DESCRIPTION_2]) <= 25),
                                        CHECK(LENGTH([REEL_DESCRIPTION_1]) <= 25),
                                        CHECK(LENGTH([REEL_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 16
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [ROUTE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [ROUTE_DIMENSION] FLOAT Not NULL, 
                                        [ROUTE_TYPE] VARCHAR(1) Not NULL, 
                                        [ROUTE_DESCRIPTION_1] VARCHAR(25),
                                        [ROUTE_DESCRIPTION_2] VARCHAR(25), 
                                        [ROUTE_DESCRIPTION_3] VARCHAR(25),
                                        [GROUP_ROUTE] VARCHAR(50), 
                                        [GROUP_FAVOURITE] VARCHAR(250),
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250),
                                        CHECK(LENGTH([GROUP_ROUTE]) <= 50),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_3]) <= 25),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_2]) <= 25),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_1]) <= 25),
                                        CHECK(LENGTH([ROUTE_TYPE]) <= 1),
                                        CHECK(LENGTH([ROUTE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 17
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_WIRE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [WIRE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [WIRE_DESCRIPTION] VARCHAR(30),
                                        CHECK(LENGTH([WIRE_DESCRIPTION]) <= 30),
                                        CHECK(LENGTH([WIRE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 18
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_WIRE_CONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [WIRE_CODE] VARCHAR(15) Not NULL REFERENCES [SYSTEM_WIRE]([WIRE_CODE]) ON UPDATE CASCADE, 
                                        [CONNECTION_NAME] VARCHAR(6) Not NULL, 
                                        CHECK(LENGTH([CONNECTION_NAME]) <= 6), 
                                        CHECK(LENGTH([WIRE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 19
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_3D_TOP](
                                        [ID] INTEGER PRIMARY KEY ASC AUTOINCREMENT NOT NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP, 
                                        [TOP_REVISION] VARCHAR(2) NOT NULL, 
                                        [TOP_REFNO] VARCHAR(100) NOT NULL UNIQUE, 
                                        [TOP_NAME] VARCHAR(250) NOT NULL, 
                                        [TOP_DESCRIPTION] VARCHAR(250), 
                                        [TOP_TYPE] VARCHAR(250), 
                                        [TOP_FUNCTION] VARCHAR(250), 
                                        [POS_X] FLOAT, 
                                        [POS_Y] FLOAT, 
                                        [POS_Z] FLOAT, 
                                        CHECK(LENGTH ([TOP_REVISION]) <= 2), 
                                        CHECK(LENGTH ([TOP_REFNO]) <= 100), 
                                        CHECK(LENGTH ([TOP_NAME]) <= 250), 
                                        CHECK(LENGTH ([TOP_DESCRIPTION]) <= 250), 
                                        CHECK(LENGTH ([TOP_TYPE]) <= 250), 
                                        CHECK(LENGTH ([TOP_FUNCTION]) <= 250));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 20
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [CABLE_REVISION] VARCHAR(2) Not NULL, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL UNIQUE, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL REFERENCES [SYSTEM_CABLE]([CABLE_CODE]) ON UPDATE CASCADE, 
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CABLE_FROM_BOARD] VARCHAR(100),
                                        [CABLE_FROM_TERMINAL] VARCHAR(100), 
                                        [CABLE_TO_BOARD] VARCHAR(100),
                                        [CABLE_TO_TERMINAL] VARCHAR(100), 
                                        [CABLE_NOISE_LEVEL] VARCHAR(1),
                                        [CABLE_LENGTH_INITIAL] FLOAT, 
                                        [CABLE_LENGTH_FINAL] FLOAT,
                                        [CABLE_LENGTH_PRELIMINARY] FLOAT, 
                                        [CABLE_LENGTH_3D] FLOAT,
                                        [CABLE_CHECK] Boolean, 
                                        [CABLE_NOTE] VARCHAR(250),
                                        [CABLE_3D_IMPORT] Boolean, 
                                        [CABLE_3D_REFNO] VARCHAR(50),                                        
                                        [REEL_REVISION] VARCHAR(2),
                                        [REEL_NAME] VARCHAR(100) REFERENCES [TABLE_REEL]([REEL_NAME]) ON UPDATE CASCADE, 
                                        [WP_CABLE_AREA] VARCHAR(250),
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),                                        
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([CABLE_JET]) <= 12), 
                                        CHECK(LENGTH([WP_CABLE_AREA]) <= 250),
                                        CHECK(LENGTH([REEL_NAME]) <= 250), 
                                        CHECK(LENGTH([REEL_REVISION]) <= 2),                                         
                                        CHECK(LENGTH([CABLE_3D_REFNO]) <= 50), 
                                        CHECK(LENGTH([CABLE_NOTE]) <= 250), 
                                        CHECK(LENGTH([CABLE_NOISE_LEVEL]) <= 1), 
                                        CHECK(LENGTH([CABLE_TO_TERMINAL]) <= 100), 
                                        CHECK(LENGTH([CABLE_TO_BOARD]) <= 100), 
                                        CHECK(LENGTH([CABLE_FROM_TERMINAL]) <= 100), 
                                        CHECK(LENGTH([CABLE_FROM_BOARD]) <= 100), 
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15), 
                                        CHECK(LENGTH([CABLE_NAME]) <= 100), 
                                        CHECK(LENGTH([CABLE_REVISION]) <= 2), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 21
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE_INSTALLATION](
                                        [ID] INTEGER PRIMARY KEY ASC AUTOINCREMENT NOT NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) NOT NULL REFERENCES [TABLE_CABLE]([CABLE_NAME]) ON UPDATE CASCADE, 
                                        [INSTALLATION_REVISION] VARCHAR(2) NOT NULL, 
                                        [ROUTE_NAME] VARCHAR(100) NOT NULL REFERENCES [TABLE_ROUTE]([ROUTE_NAME]) ON UPDATE CASCADE, 
                                        [ROUTE_SEQUENCE] INTEGER NOT NULL, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [INSTALLATION_3D_IMPORT] BOOLEAN, 
                                        [STAREF] VARCHAR(100), 
                                        [ENDREF] VARCHAR(100), 
                                        [STAREF_POS] VARCHAR(250), 
                                        [ENDREF_POS] VARCHAR(250), 
                                        [SEGMENT_LENGTH] FLOAT, 
                                        CHECK(LENGTH ([ROUTE_NAME]) <= 100), 
                                        CHECK(LENGTH ([INSTALLATION_REVISION]) <= 2), 
                                        CHECK(LENGTH ([CABLE_NAME]) <= 100), 
                                        CHECK(LENGTH ([PROJECT_FRAMEWORK]) <= 50), 
                                        CHECK(LENGTH ([STAREF]) <= 100), 
                                        CHECK(LENGTH ([ENDREF]) <= 100), 
                                        CHECK(LENGTH ([STAREF_POS]) <= 250), 
                                        CHECK(LENGTH ([ENDREF_POS]) <= 250));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 22
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE_SIZING](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL UNIQUE REFERENCES [TABLE_CABLE]([CABLE_NAME]) ON UPDATE CASCADE, 
                                        [SIZE_REVISION_DATE] Date,
                                        [SIZE_VOLTAGE] Integer, 
                                        [SIZE_SYSTEM] VARCHAR(50),
                                        [SIZE_AMPACITY] Integer, 
                                        [SIZE_DV_MAX] Integer,
                                        [SIZE_POWER_TYPE] VARCHAR(50), 
                                        [SIZE_POWER] Integer,
                                        [SIZE_POWER_FACTOR] FLOAT, 
                                        [SIZE_POWER_EFFICIENCY] FLOAT,
                                        [SIZE_CONDUCTOR] VARCHAR(50), 
                                        [SIZE_CORES_TYPE] VARCHAR(50),
                                        [SIZE_LAYING] VARCHAR(50), 
                                        [SIZE_INSULATION] VARCHAR(50),
                                        [SIZE_CUSTOM_DERATING] FLOAT, 
                                        [SIZE_TEMPERATURE_AMBIENT] Integer,
                                        [SIZE_TEMPERATURE_GROUND] Integer, 
                                        [SIZE_CIRCUITS_NUMBER] Integer,
                                        [SIZE_SOIL_THERMAL_RESISTIVITY] FLOAT, 
                                        [SIZE_K1] FLOAT,
                                        [SIZE_K2A] FLOAT, 
                                        [SIZE_K2B] FLOAT,
                                        [SIZE_K3A] FLOAT, 
                                        [SIZE_K3B] FLOAT,
                                        [SIZE_AMPACITY_CORRECTION_FACTORS] FLOAT, 
                                        [SIZE_AMPACITY_DERATED] FLOAT, 
                                        [SIZE_PROPOSED_FORMATION] VARCHAR(50),
                                        [SIZE_PROPOSED_SECTION] FLOAT, 
                                        [SIZE_PROPOSED_AMPACITY] INTEGER, 
                                        [SIZE_PROPOSED_TABLE] VARCHAR(100), 
                                        [SIZE_PROPOSED_CABLE_PHASE] Integer,
                                        [SIZE_PROPOSED_SOLVANEX_CODE] VARCHAR(15), 
                                        [SIZE_PROPOSED_SOLVANEX_CODE_INFO] VARCHAR(250), 
                                        [SIZE_DV] FLOAT,
                                        [SIZE_DV_LINE_CABLE_LIST] VARCHAR(250), 
                                        [SIZE_DV_LINE] FLOAT, 
                                        [SIZE_I_IMAX] FLOAT,
                                        [SIZE_AMPACITY_CC_MAX] FLOAT, 
                                        [SIZE_TIME_BREAKER] FLOAT,
                                        [SIZE_I2T_K2S2] VARCHAR(250), 
                                        [SIZE_PE_SECTION] FLOAT, 
                                        [SIZE_PE_PROPOSED_FORMATION] VARCHAR(50), 
                                        [SIZE_PE_PROPOSED_SECTION] FLOAT, 
                                        [SIZE_PE_PROPOSED_AMPACITY] INTEGER, 
                                        [SIZE_PE_PROPOSED_TABLE] VARCHAR(100), 
                                        [SIZE_PE_PROPOSED_CABLE_PHASE] INTEGER, 
                                        [SIZE_PE_PROPOSED_SOLVANEX_CODE] VARCHAR(15), 
                                        [SIZE_N_AMPACITY] INTEGER, 
                                        [SIZE_N_SECTION] FLOAT, 
                                        [SIZE_N_PROPOSED_FORMATION] VARCHAR(50), 
                                        [SIZE_N_PROPOSED_SECTION] FLOAT, 
                                        [SIZE_N_PROPOSED_AMPACITY] INTEGER, 
                                        [SIZE_N_PROPOSED_TABLE] VARCHAR(100), 
                                        [SIZE_N_PROPOSED_CABLE_PHASE] INTEGER, 
                                        [SIZE_N_PROPOSED_SOLVANEX_CODE] VARCHAR(15), 
                                        [SIZE_PEN_AMPACITY] INTEGER, 
                                        [SIZE_PEN_SECTION] FLOAT, 
                                        [SIZE_PEN_PROPOSED_FORMATION] VARCHAR(50), 
                                        [SIZE_PEN_PROPOSED_SECTION] FLOAT, 
                                        [SIZE_PEN_PROPOSED_AMPACITY] INTEGER, 
                                        [SIZE_PEN_PROPOSED_TABLE] VARCHAR(100), 
                                        [SIZE_PEN_PROPOSED_CABLE_PHASE] INTEGER, 
                                        [SIZE_PEN_PROPOSED_SOLVANEX_CODE] VARCHAR(15), 
                                        CHECK(LENGTH ([CABLE_NAME]) <= 100), 
                                        CHECK(LENGTH ([SIZE_SYSTEM]) <= 50), 
                                        CHECK(LENGTH ([SIZE_POWER_TYPE]) <= 50), 
                                        CHECK(LENGTH ([SIZE_CONDUCTOR]) <= 50), 
                                        CHECK(LENGTH ([SIZE_CORES_TYPE]) <= 50), 
                                        CHECK(LENGTH ([SIZE_LAYING]) <= 50), 
                                        CHECK(LENGTH ([SIZE_INSULATION]) <= 50), 
                                        CHECK(LENGTH ([SIZE_PROPOSED_FORMATION]) <= 50), 
                                        CHECK(LENGTH ([SIZE_PROPOSED_TABLE]) <= 100), 
                                        CHECK(LENGTH ([SIZE_PROPOSED_SOLVANEX_CODE]) <= 15), 
                                        CHECK(LENGTH ([SIZE_PROPOSED_SOLVANEX_CODE_INFO]) <= 250), 
                                        CHECK(LENGTH ([SIZE_DV_LINE_CABLE_LIST]) <= 250), 
                                        CHECK(LENGTH ([SIZE_I2T_K2S2]) <= 250), 
                                        CHECK(LENGTH ([SIZE_PE_PROPOSED_FORMATION]) <= 50), 
                                        CHECK(LENGTH ([SIZE_PE_PROPOSED_TABLE]) <= 100), 
                                        CHECK(LENGTH ([SIZE_PE_PROPOSED_SOLVANEX_CODE]) <= 15), 
                                        CHECK(LENGTH ([SIZE_N_PROPOSED_FORMATION]) <= 50), 
                                        CHECK(LENGTH ([SIZE_N_PROPOSED_TABLE]) <= 100), 
                                        CHECK(LENGTH ([SIZE_N_PROPOSED_SOLVANEX_CODE]) <= 15), 
                                        CHECK(LENGTH ([SIZE_PEN_PROPOSED_FORMATION]) <= 50), 
                                        CHECK(LENGTH ([SIZE_PEN_PROPOSED_TABLE]) <= 100), 
                                        CHECK(LENGTH ([SIZE_PEN_PROPOSED_SOLVANEX_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 23
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE_WORKPROGRESS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL UNIQUE REFERENCES [TABLE_CABLE]([CABLE_NAME]) ON UPDATE CASCADE, 
                                        [WP_SYSTEMS_PLANT] VARCHAR(250),
                                        [WP_MACRO_AREA] VARCHAR(250), 
                                        [WP_PU_NAME] VARCHAR(250) REFERENCES [TABLE_PLANT_UNIT]([WP_PU_NAME]) ON UPDATE CASCADE, 
                                        [WP_PU_DESCRIPTION] VARCHAR(250),
                                        [WP_FLOOR_LEVEL] VARCHAR(250), 
                                        [WP_CABLE_TYPE] VARCHAR(250),
                                        [WP_CABLE_TYPOLOGY] VARCHAR(250), 
                                        [WP_SECTION_GROUP] VARCHAR(250),
                                        [WP_CABLE_WIRES] VARCHAR(250), 
                                        CHECK(LENGTH([WP_CABLE_WIRES]) <= 250), 
                                        CHECK(LENGTH([WP_SECTION_GROUP]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPOLOGY]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPE]) <= 250), 
                                        CHECK(LENGTH([WP_FLOOR_LEVEL]) <= 250), 
                                        CHECK(LENGTH([WP_PU_DESCRIPTION]) <= 250), 
                                        CHECK(LENGTH([WP_PU_NAME]) <= 250), 
                                        CHECK(LENGTH([WP_MACRO_AREA]) <= 250), 
                                        CHECK(LENGTH([WP_SYSTEMS_PLANT]) <= 250), 
                                        CHECK(LENGTH([CABLE_NAME]) <= 100));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 24
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_INTERCONNECTION](
                                        [ID] INTEGER PRIMARY KEY ASC AUTOINCREMENT NOT NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) NOT NULL REFERENCES [TABLE_CABLE]([CABLE_NAME]) ON UPDATE CASCADE, 
                                        [CONNECTION_REVISION] VARCHAR(2) NOT NULL, 
                                        [CONNECTION_FROM] VARCHAR(100), 
                                        [CONNECTION_TO] VARCHAR(100), 
                                        [CONNECTION_NOTE] VARCHAR(250), 
                                        [CONNECTION_MEMO] VARCHAR(1000), 
                                        [REF_DOC] VARCHAR(100), 
                                        [PAGE] VARCHAR(20), 
                                        [WIRE_NUMBER] VARCHAR(20), 
                                        CHECK(LENGTH ([CONNECTION_MEMO]) <= 1000), 
                                        CHECK(LENGTH ([CONNECTION_NOTE]) <= 250), 
                                        CHECK(LENGTH ([CONNECTION_TO]) <= 100), 
                                        CHECK(LENGTH ([CONNECTION_FROM]) <= 100), 
                                        CHECK(LENGTH ([CABLE_NAME]) <= 100), 
                                        CHECK(LENGTH ([CONNECTION_REVISION]) <= 2), 
                                        CHECK(LENGTH ([REF_DOC]) <= 100), 
                                        CHECK(LENGTH ([PAGE]) <= 20), 
                                        CHECK(LENGTH ([WIRE_NUMBER]) <= 20));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 25
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_PLANT_UNIT](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [WP_PU_REVISION] VARCHAR(2) Not NULL, 
                                        [WP_PU_NAME] VARCHAR(250) Not NULL UNIQUE, 
                                        [WP_PU_DESCRIPTION] VARCHAR(250),
                                        [WP_PU_NOTE] VARCHAR(250), 
                                        CHECK(LENGTH([WP_PU_NOTE]) <= 250), 
                                        CHECK(LENGTH([WP_PU_DESCRIPTION]) <= 250), 
                                        CHECK(LENGTH([WP_PU_NAME]) <= 250), 
                                        CHECK(LENGTH([WP_PU_REVISION]) <= 2));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 26
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_REEL](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [REEL_NAME] VARCHAR(50) Not NULL UNIQUE, 
                                        [REEL_CODE] VARCHAR(15) Not NULL REFERENCES [SYSTEM_REEL]([REEL_CODE]) ON UPDATE CASCADE, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL, 
                                        [REEL_LENGTH_PROJECT] FLOAT,
                                        [REEL_LENGHT_AQUIRED] FLOAT, 
                                        [REEL_CHECK] Boolean,
                                        [REEL_NOTE] VARCHAR(250), 
                                        CHECK(LENGTH([REEL_NOTE]) <= 250), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15), 
                                        CHECK(LENGTH([REEL_CODE]) <= 15), 
                                        CHECK(LENGTH([REEL_NAME]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 27
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_ROUTE](
                                        [ID] INTEGER PRIMARY KEY ASC AUTOINCREMENT NOT NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) NOT NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [ROUTE_REVISION] VARCHAR(2) NOT NULL, 
                                        [ROUTE_NAME] VARCHAR(100) NOT NULL UNIQUE, 
                                        [ROUTE_CODE] VARCHAR(15) NOT NULL REFERENCES [SYSTEM_ROUTE]([ROUTE_CODE]) ON UPDATE CASCADE, 
                                        [ROUTE_LENGTH] FLOAT, 
                                        [ROUTE_NOISE_LEVEL] VARCHAR(8) NOT NULL, 
                                        [ROUTE_NOTE] VARCHAR(250), 
                                        [ROUTE_3D_IMPORT] BOOLEAN, 
                                        [ROUTE_3D_REFNO] VARCHAR(50), 
                                        [ROUTE_3D_PU] VARCHAR(10), 
                                        CHECK(LENGTH ([ROUTE_NOTE]) <= 250), 
                                        CHECK(LENGTH ([ROUTE_NOISE_LEVEL]) <= 8), 
                                        CHECK(LENGTH ([ROUTE_CODE]) <= 15), 
                                        CHECK(LENGTH ([ROUTE_NAME]) <= 100), 
                                        CHECK(LENGTH ([ROUTE_REVISION]) <= 2), 
                                        CHECK(LENGTH ([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 28
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_ROUTE_WORKPROGRESS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [ROUTE_NAME] VARCHAR(100) Not NULL UNIQUE REFERENCES [TABLE_ROUTE]([ROUTE_NAME]) ON UPDATE CASCADE, 
                                        [WP_ROUTE_GROUP] VARCHAR(250),
                                        [WP_MACRO_AREA] VARCHAR(250), 
                                        [WP_PLANT_UNIT_NAME] VARCHAR(250),
                                        [WP_PLANT_UNIT_DESCRIPTION] VARCHAR(250), 
                                        [WP_FLOOR_LEVEL] VARCHAR(250),
                                        CHECK(LENGTH([WP_FLOOR_LEVEL]) <= 250),
                                        CHECK(LENGTH([WP_PLANT_UNIT_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([WP_PLANT_UNIT_NAME]) <= 250),
                                        CHECK(LENGTH([WP_MACRO_AREA]) <= 250),
                                        CHECK(LENGTH([WP_ROUTE_GROUP]) <= 250),
                                        CHECK(LENGTH([ROUTE_NAME]) <= 100));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 29
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_WEB_WORKPROGRESS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL UNIQUE REFERENCES [TABLE_CABLE]([CABLE_NAME]) ON UPDATE CASCADE, 
                                        [WW_CABLE_DELETED] Boolean,
                                        [WW_CABLE_RUN] Boolean, 
                                        [WW_CABLE_LENGTH_INSTALLED] FLOAT,
                                        [WW_CABLE_FROM_BOARD_CONNECTED] Boolean, 
                                        [WW_CABLE_TO_BOARD_CONNECTED] Boolean,
                                        [WW_CABLE_APPROVED] Boolean, 
                                        [WW_CABLE_APPROVED_NOTE] VARCHAR(250),
                                        [WW_CABLE_REFUSED] Boolean, 
                                        [WW_CABLE_REFUSED_NOTE_SUPERVISOR] VARCHAR(250),
                                        [WW_CABLE_REFUSED_NOTE_INSTALLER] VARCHAR(250), 
                                        [WW_CABLE_REFUSED_NOTE_HISTORY] VARCHAR(1000),
                                        [WW_DATE_UPDATE_SUPERVISOR] Date Default NULL, 
                                        [WW_USER_SUPERVISOR] VARCHAR(250),
                                        [WW_DATE_UPDATE_INSTALLER] DATETIME, 
                                        [WW_USER_INSTALLER] VARCHAR(250),
                                        CHECK(LENGTH([WW_USER_INSTALLER]) <= 250),
                                        CHECK(LENGTH([WW_USER_SUPERVISOR]) <= 250),
                                        CHECK(LENGTH([WW_CABLE_REFUSED_NOTE_HISTORY]) <= 1000),
                                        CHECK(LENGTH([WW_CABLE_REFUSED_NOTE_INSTALLER]) <= 250),
                                        CHECK(LENGTH([WW_CABLE_REFUSED_NOTE_SUPERVISOR]) <= 250),
                                        CHECK(LENGTH([WW_CABLE_APPROVED_NOTE]) <= 250),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            '------------------------------------------------------------------------------------------------
            'INDEX 
            '------------------------------------------------------------------------------------------------

            'IDX 1
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTC_CRB]
                                        On [CHAPTER_TABLE_CABLE]([CABLE_REFERENCE_BOARD]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 2
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTC_PF] ON [CHAPTER_TABLE_CABLE]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 3
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTI_CRB]
                                        On [CHAPTER_TABLE_INTERCONNECTION]([CABLE_REFERENCE_BOARD]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 4
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTI_PF]
                                        On [CHAPTER_TABLE_INTERCONNECTION]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 5
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HRD_PF]
                                        On [HEADING_REFERENCE_DRAWINGS]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 6
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTCI_PF]
                                        On [HEADING_TABLE_CABLE_INSTALLATION]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 7
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTC_PF] ON [HEADING_TABLE_CABLE]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 8
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTI_PF]
                                        On [HEADING_TABLE_INTERCONNECTION]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 9
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTRE_PF] ON [HEADING_TABLE_REEL]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 10
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTRO_PF] ON [HEADING_TABLE_ROUTE]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 11
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_PD_PF]
                                        On [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 12
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SC_CC] ON [SYSTEM_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 13
            newProject_Db_Command.CommandText = "CREATE Index [IDX_SC_WC] ON [SYSTEM_CABLE]([WIRE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 14
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SRE_RC] ON [SYSTEM_REEL]([REEL_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 15
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SRO_RC] ON [SYSTEM_ROUTE]([ROUTE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 16
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SW_WC] ON [SYSTEM_WIRE]([WIRE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 17
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_T3T_TN] ON [TABLE_3D_TOP]([TOP_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 18
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCI_CN] ON [TABLE_CABLE_INSTALLATION]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 19
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCI_RN] ON [TABLE_CABLE_INSTALLATION]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 20
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [ICX_TCS_CN] ON [TABLE_CABLE_SIZING]([CABLE_NAME]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 21
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TCW_CN]
                                        On [TABLE_CABLE_WORKPROGRESS]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 22
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCW_WPN]
                                        On [TABLE_CABLE_WORKPROGRESS]([WP_PU_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 23
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TC_CN] ON [TABLE_CABLE]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 24
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CFB] ON [TABLE_CABLE]([CABLE_FROM_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 25
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_PF] ON [TABLE_CABLE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 26
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CTB] ON [TABLE_CABLE]([CABLE_TO_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 27
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CC] ON [TABLE_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 28
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CRB] ON [TABLE_CABLE]([CABLE_REFERENCE_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 29
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TI_CN] ON [TABLE_INTERCONNECTION]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 30
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TPU_WPN] ON [TABLE_PLANT_UNIT]([WP_PU_NAME]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 31
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TRE_CC] ON [TABLE_REEL]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 32
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TRE_RC] ON [TABLE_REEL]([REEL_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 33
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TRE_RN] ON [TABLE_REEL]([REEL_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 34
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TRO_PF] ON [TABLE_ROUTE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 35
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TRO_RN] ON [TABLE_ROUTE]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 36
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TRW_RN]
                                        On [TABLE_ROUTE_WORKPROGRESS]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 37
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TWW_CN]
                                        On [TABLE_WEB_WORKPROGRESS]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'INS WIRE SYS
            newProject_Db_Command.CommandText = "INSERT INTO SYSTEM_WIRE (WIRE_CODE ) 
                                      VALUES ('CE.Sys.Wire');"
            'Execute                                    
            newProject_Db_Command.ExecuteNonQuery()

            'INS ROUTE SYS
            newProject_Db_Command.CommandText = "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE ) 
                                      VALUES ('CE.Sys.Route', 0, 'X');"
            'Execute                                    
            newProject_Db_Command.ExecuteNonQuery()

            'INS CABLE SYS
            newProject_Db_Command.CommandText = "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, WIRE_CODE ) 
                                      VALUES ('CE.Sys.Cable', 'Ce.Sys.Section', 'Ce.Sys.Type', 0, 'CE.Sys.Wire');"
            'Execute                                    
            newProject_Db_Command.ExecuteNonQuery()

            ' Reached only when all 69 statements succeeded; any failure jumps straight to the
            ' Catch below.
            If Not IsNothing(newProject_Db_Connection) Then
                ' Closing ends this method's hold on the new file, so the caller can open, copy or
                ' move it right away.
                newProject_Db_Connection.Close()
            End If

            ' MsgBox is modal and blocks the calling thread until the user dismisses it, so the
            ' method does not return before then.
            MsgBox("Cavplus database successfully created ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

        Catch ex As Exception
            ' The exception is shown and swallowed. The caller continues as if the call had
            ' returned normally, and the file may hold only the tables created before the failing
            ' statement.
            If newProject_Db_Connection IsNot Nothing Then newProject_Db_Connection.Dispose()
            ' Dispose on the line above closes the connection before this modal box appears.
            ' ex.Message is the text the SQLite provider raised for the failing statement. The
            ' seed rows sit right at their CHECK limits: 'Ce.Sys.Section' is exactly 14 characters
            ' against CHECK(LENGTH([CABLE_SECTION]) <= 14), and 'X' fills ROUTE_TYPE's limit of 1.
            ' Lengthening either value by one character would make its INSERT throw. Control would
            ' then arrive here after every table and index had already been committed, leaving a
            ' file with only the seed rows inserted before it.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
        End Try
    End Sub

    ''' <summary>
    ''' Create Local Project DB for Cable Print
    ''' </summary>
    ''' <param name="Project_Db_Path">DB Path</param>
    ''' <param name="Project_Db_Name">DB Name</param>
    Public Shared Sub CreateDB_PrintTC(ByVal Project_Db_Path As String, ByVal Project_Db_Name As String)
        ' Builds the cable print file. Unlike the project schema, PROJECT_FRAMEWORK here has no
        ' REFERENCES, so rows can be written without a PROJECT_DOCUMENT table, which this file
        ' does not have.
        Dim newProject_Db_Connection As SQLiteConnection = Nothing
        ' The cable print file interleaves its work: each CREATE TABLE is followed straight away
        ' by that table's indexes, whereas CreateDB makes every table before any index. Statements
        ' again commit one by one. This TABLE_CABLE copies CABLE_SECTION, CABLE_TYPE and
        ' CABLE_DIAMETER next to CABLE_CODE, values the project schema keeps only in SYSTEM_CABLE,
        ' and its CABLE_CODE has no REFERENCES. TABLE_CABLE_DOCUMENT has no NOT NULL or UNIQUE
        ' column apart from ID and ID_TIMESTAMP, so a cable name may appear in many rows. Index
        ' names repeat those of CreateDB, which is allowed because SQLite scopes index names to
        ' one database file.
        Try
            'Create new SqllConnectioni
            newProject_Db_Connection = New SQLiteConnection("Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";Version=3;New=True;")
            'Open Db
            newProject_Db_Connection.Open()
            'Create SqlCommand ad Execute
            Dim newProject_Db_Command As SQLiteCommand = newProject_Db_Connection.CreateCommand
            'Table 1
            newProject_Db_Command.CommandText = "CREATE TABLE [CHAPTER_TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CHAPTER_NUMBER] Integer Not NULL, 
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 1
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTC_PF] ON [CHAPTER_TABLE_CABLE]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 2
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTC_CRB]
                                        On [CHAPTER_TABLE_CABLE]([CABLE_REFERENCE_BOARD]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 2
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_REFERENCE_DRAWINGS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [DRAWING_NUMBER] VARCHAR(250),
                                        [DRAWING_TITLE] VARCHAR(250), 
                                        [DRAWING_NOTE] VARCHAR(250),
                                        [DRAWING_REV] VARCHAR(250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_NUMBER]) <= 250), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 3
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HRD_PF]
                                        On [HEADING_REFERENCE_DRAWINGS]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 3
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] BOOLEAN, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250),
                                        CHECK(LENGTH([Format]) <= 250),
                                        CHECK(LENGTH([SCALE_DOC]) <= 250),
                                        CHECK(LENGTH([REPLACES]) <= 250),
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2),
                                        CHECK(LENGTH([REPLACED_BY]) <= 250),
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250),
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250),
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250),
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250),
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250),
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250),
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250),
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250),
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()


            'IDX 4
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTC_PF] ON [HEADING_TABLE_CABLE]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 4
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [CABLE_SECTION] VARCHAR(14) Not NULL, 
                                        [CABLE_TYPE] VARCHAR(12) Not NULL, 
                                        [CABLE_DIAMETER] FLOAT Not NULL, 
                                        [CABLE_DESCRIPTION_1] VARCHAR(25),
                                        [CABLE_DESCRIPTION_2] VARCHAR(25), 
                                        [CABLE_DESCRIPTION_3] VARCHAR(25),
                                        [WIRE_CODE] VARCHAR(15) Not NULL, 
                                        [GROUP_CABLE] VARCHAR(50),
                                        [GROUP_FAVOURITE] VARCHAR(250), 
                                        [WP_CABLE_TYPE] VARCHAR(250),
                                        [WP_CABLE_TYPOLOGY] VARCHAR(250), 
                                        [WP_SECTION_GROUP] VARCHAR(250),
                                        [WP_CABLE_WIRES] VARCHAR(250), 
                                        CHECK(LENGTH([WP_CABLE_WIRES]) <= 250), 
                                        CHECK(LENGTH([WP_SECTION_GROUP]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPOLOGY]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPE]) <= 250), 
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250), 
                                        CHECK(LENGTH([GROUP_CABLE]) <= 50), 
                                        CHECK(LENGTH([WIRE_CODE]) <= 15), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_3]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_2]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_1]) <= 25), 
                                        CHECK(LENGTH([CABLE_SECTION]) <= 14), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 5
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SC_CC] ON [SYSTEM_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 6
            newProject_Db_Command.CommandText = "CREATE Index [IDX_SC_WC] ON [SYSTEM_CABLE]([WIRE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 5
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [ROUTE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [ROUTE_DIMENSION] FLOAT Not NULL, 
                                        [ROUTE_TYPE] VARCHAR(1) Not NULL, 
                                        [ROUTE_DESCRIPTION_1] VARCHAR(25),
                                        [ROUTE_DESCRIPTION_2] VARCHAR(25), 
                                        [ROUTE_DESCRIPTION_3] VARCHAR(25),
                                        [GROUP_ROUTE] VARCHAR(50), 
                                        [GROUP_FAVOURITE] VARCHAR(250),
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250),
                                        CHECK(LENGTH([GROUP_ROUTE]) <= 50),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_3]) <= 25),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_2]) <= 25),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_1]) <= 25),
                                        CHECK(LENGTH([ROUTE_TYPE]) <= 1),
                                        CHECK(LENGTH([ROUTE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 7
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SRO_RC] ON [SYSTEM_ROUTE]([ROUTE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 6
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [CABLE_REVISION] VARCHAR(2) Not NULL, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL UNIQUE, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL, 
                                        [CABLE_SECTION] VARCHAR(14),
                                        [CABLE_TYPE] VARCHAR(12), 
                                        [CABLE_DIAMETER] FLOAT,
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CABLE_FROM_BOARD] VARCHAR(100),
                                        [CABLE_FROM_TERMINAL] VARCHAR(100), 
                                        [CABLE_TO_BOARD] VARCHAR(100),
                                        [CABLE_TO_TERMINAL] VARCHAR(100), 
                                        [CABLE_NOISE_LEVEL] VARCHAR(1),
                                        [CABLE_LENGTH_INITIAL] FLOAT, 
                                        [CABLE_LENGTH_FINAL] FLOAT,
                                        [CABLE_LENGTH_PRELIMINARY] FLOAT,
                                        [CABLE_LENGTH_3D] FLOAT, 
                                        [CABLE_CHECK] Boolean,
                                        [CABLE_NOTE] VARCHAR(250), 
                                        [CABLE_3D_IMPORT] Boolean,
                                        [REEL_REVISION] VARCHAR(2), 
                                        [REEL_NAME] VARCHAR(100),
                                        [WP_CABLE_AREA] VARCHAR(250),
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),                                        
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([CABLE_JET]) <= 12), 
                                        CHECK(LENGTH([WP_CABLE_AREA]) <= 250),
                                        CHECK(LENGTH([REEL_NAME]) <= 250), 
                                        CHECK(LENGTH([REEL_REVISION]) <= 2), 
                                        CHECK(LENGTH([CABLE_NOTE]) <= 250), 
                                        CHECK(LENGTH([CABLE_NOISE_LEVEL]) <= 1), 
                                        CHECK(LENGTH([CABLE_TO_TERMINAL]) <= 100), 
                                        CHECK(LENGTH([CABLE_TO_BOARD]) <= 100), 
                                        CHECK(LENGTH([CABLE_FROM_TERMINAL]) <= 100), 
                                        CHECK(LENGTH([CABLE_FROM_BOARD]) <= 100), 
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15), 
                                        CHECK(LENGTH([CABLE_NAME]) <= 100), 
                                        CHECK(LENGTH([CABLE_REVISION]) <= 2), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 10
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CC] ON [TABLE_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 11
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CFB] ON [TABLE_CABLE]([CABLE_FROM_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 12
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_PF] ON [TABLE_CABLE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 13
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CTB] ON [TABLE_CABLE]([CABLE_TO_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 14
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CRB] ON [TABLE_CABLE]([CABLE_REFERENCE_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 15
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TC_CN] ON [TABLE_CABLE]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 7
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE_INSTALLATION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL, 
                                        [INSTALLATION_REVISION] VARCHAR(2) Not NULL, 
                                        [ROUTE_NAME] VARCHAR(100) Not NULL, 
                                        [ROUTE_SEQUENCE] Integer Not NULL, 
                                        [INSTALLATION_3D_IMPORT] Boolean,
                                        CHECK(LENGTH([ROUTE_NAME]) <= 100),
                                        CHECK(LENGTH([INSTALLATION_REVISION]) <= 2),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 16
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCI_RN] ON [TABLE_CABLE_INSTALLATION]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 17
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCI_CN] ON [TABLE_CABLE_INSTALLATION]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 8
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [ROUTE_REVISION] VARCHAR(2) Not NULL, 
                                        [ROUTE_NAME] VARCHAR(100) Not NULL UNIQUE, 
                                        [ROUTE_CODE] VARCHAR(15) Not NULL, 
                                        [ROUTE_LENGTH] FLOAT,
                                        [ROUTE_NOISE_LEVEL] VARCHAR(8) Not NULL, 
                                        [ROUTE_3D_IMPORT] Boolean,
                                        CHECK(LENGTH([ROUTE_NOISE_LEVEL]) <= 8),
                                        CHECK(LENGTH([ROUTE_CODE]) <= 15),
                                        CHECK(LENGTH([ROUTE_NAME]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 18
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TRO_RN] ON [TABLE_ROUTE]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 19
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TRO_PF] ON [TABLE_ROUTE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 9
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE_DOCUMENT](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50),
                                        [CHAPTER_NUMBER] Integer, 
                                        [CABLE_REVISION] VARCHAR(2),
                                        [CABLE_NAME] VARCHAR(100), 
                                        [CABLE_CODE] VARCHAR(15),
                                        [CABLE_SECTION] VARCHAR(14), 
                                        [CABLE_TYPE] VARCHAR(12),
                                        [CABLE_DIAMETER] FLOAT, 
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100),
                                        [CABLE_FROM_BOARD] VARCHAR(100), 
                                        [CABLE_FROM_TERMINAL] VARCHAR(100),
                                        [CABLE_TO_BOARD] VARCHAR(100), 
                                        [CABLE_TO_TERMINAL] VARCHAR(100),
                                        [CABLE_NOISE_LEVEL] VARCHAR(1), 
                                        [CABLE_LENGTH_INITIAL] FLOAT,
                                        [CABLE_LENGTH_FINAL] FLOAT, 
                                        [CABLE_LENGTH_TOTAL] FLOAT,
                                        [CABLE_LENGTH_3D] FLOAT, 
                                        [CABLE_CHECK] Boolean,
                                        [CABLE_NOTE] VARCHAR(250), 
                                        [CABLE_3D_IMPORT] Boolean,
                                        [ROUTE_REVISION_1] VARCHAR(2), 
                                        [ROUTE_NAME_1] VARCHAR(100),
                                        [ROUTE_REVISION_2] VARCHAR(2), 
                                        [ROUTE_NAME_2] VARCHAR(100),
                                        [ROUTE_REVISION_3] VARCHAR(2), 
                                        [ROUTE_NAME_3] VARCHAR(100),
                                        [ROUTE_REVISION_4] VARCHAR(2), 
                                        [ROUTE_NAME_4] VARCHAR(100),
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),
                                        CHECK(LENGTH([CABLE_JET]) <= 12),
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION_4]) <= 2),
                                        CHECK(LENGTH([ROUTE_NAME_4]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION_3]) <= 2),
                                        CHECK(LENGTH([ROUTE_NAME_3]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION_2]) <= 2),
                                        CHECK(LENGTH([ROUTE_NAME_2]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION_1]) <= 2),
                                        CHECK(LENGTH([ROUTE_NAME_1]) <= 100),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50),
                                        CHECK(LENGTH([CABLE_NOTE]) <= 250),
                                        CHECK(LENGTH([CABLE_NOISE_LEVEL]) <= 1),
                                        CHECK(LENGTH([CABLE_TO_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_TO_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_CODE]) <= 15),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100),
                                        CHECK(LENGTH([CABLE_REVISION]) <= 2));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 30
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCD_CN] ON [TABLE_CABLE_DOCUMENT]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 31
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCD_CC] ON [TABLE_CABLE_DOCUMENT]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 32
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCD_PF] ON [TABLE_CABLE_DOCUMENT]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 33
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCD_CFB] On [TABLE_CABLE_DOCUMENT]([CABLE_FROM_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 34
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCD_CTB] On [TABLE_CABLE_DOCUMENT]([CABLE_TO_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 35
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCD_CRB] On [TABLE_CABLE_DOCUMENT]([CABLE_REFERENCE_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            ' Reached only after all 32 statements succeeded.
            If Not IsNothing(newProject_Db_Connection) Then
                ' The connection is closed but not disposed here; the object is released whenever
                ' the garbage collector gets to it.
                newProject_Db_Connection.Close()
            End If

            ' Same modal message as CreateDB. It does not say which of the print files was made.
            MsgBox("Cavplus database successfully created ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

        Catch ex As Exception
            ' The error is shown and not rethrown, so the caller cannot detect a half-built print
            ' file.
            If newProject_Db_Connection IsNot Nothing Then newProject_Db_Connection.Dispose()
            ' As in CreateDB, Dispose runs before the box, so the connection is not left open
            ' while the user reads the message. Because this method interleaves tables and
            ' indexes, the state after a failure follows the statement order exactly. An error on
            ' TABLE_CABLE_INSTALLATION, for example, leaves the first six tables with all of their
            ' indexes and nothing after them. The Sub returns no status, so this box is the only
            ' report of that state.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
        End Try
    End Sub

    ''' <summary>
    ''' Create Local Project DB for Interconnection Print
    ''' </summary>
    ''' <param name="Project_Db_Path">DB Path</param>
    ''' <param name="Project_Db_Name">DB Name</param>
    Public Shared Sub CreateDB_PrintTI(ByVal Project_Db_Path As String, ByVal Project_Db_Name As String)
        ' Builds the interconnection print file with 9 tables and 20 indexes, 29 statements in
        ' all, each committed on its own.
        Dim newProject_Db_Connection As SQLiteConnection = Nothing
        ' The interconnection print file creates all nine tables before any index. SYSTEM_WIRE is
        ' created just before SYSTEM_WIRE_CONNECTION, whose WIRE_CODE names it in a REFERENCES
        ' clause without ON UPDATE CASCADE, unlike the project file's version. The connection
        ' string sets no foreign keys option, so under SQLite's default that clause is not checked
        ' when rows are written. TABLE_INTERCONNECTION_DOCUMENT places cable, board, terminal and
        ' connection fields side by side in one row, with every column nullable. Its six indexes
        ' are all non-unique, so repeated cable names are accepted.
        Try
            'Create new SqllConnectioni
            newProject_Db_Connection = New SQLiteConnection("Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";Version=3;New=True;")
            'Open Db
            newProject_Db_Connection.Open()
            'Create SqlCommand ad Execute
            Dim newProject_Db_Command As SQLiteCommand = newProject_Db_Connection.CreateCommand
            'Table 1
            newProject_Db_Command.CommandText = "CREATE TABLE [CHAPTER_TABLE_INTERCONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CHAPTER_NUMBER] Integer Not NULL, 
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()


            'Table 2
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_REFERENCE_DRAWINGS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [DRAWING_NUMBER] VARCHAR(250),
                                        [DRAWING_TITLE] VARCHAR(250), 
                                        [DRAWING_NOTE] VARCHAR(250),
                                        [DRAWING_REV] VARCHAR(250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_NUMBER]) <= 250), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()


            'Table 3
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_INTERCONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] BOOLEAN, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250),
                                        CHECK(LENGTH([Format]) <= 250),
                                        CHECK(LENGTH([SCALE_DOC]) <= 250),
                                        CHECK(LENGTH([REPLACES]) <= 250),
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2),
                                        CHECK(LENGTH([REPLACED_BY]) <= 250),
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250),
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250),
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250),
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250),
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250),
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250),
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250),
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250),
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 4
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [CABLE_SECTION] VARCHAR(14) Not NULL, 
                                        [CABLE_TYPE] VARCHAR(12) Not NULL, 
                                        [CABLE_DIAMETER] FLOAT Not NULL, 
                                        [CABLE_DESCRIPTION_1] VARCHAR(25),
                                        [CABLE_DESCRIPTION_2] VARCHAR(25), 
                                        [CABLE_DESCRIPTION_3] VARCHAR(25),
                                        [WIRE_CODE] VARCHAR(15) Not NULL, 
                                        [GROUP_CABLE] VARCHAR(50),
                                        [GROUP_FAVOURITE] VARCHAR(250), 
                                        [WP_CABLE_TYPE] VARCHAR(250),
                                        [WP_CABLE_TYPOLOGY] VARCHAR(250), 
                                        [WP_SECTION_GROUP] VARCHAR(250),
                                        [WP_CABLE_WIRES] VARCHAR(250), 
                                        CHECK(LENGTH([WP_CABLE_WIRES]) <= 250), 
                                        CHECK(LENGTH([WP_SECTION_GROUP]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPOLOGY]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPE]) <= 250), 
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250), 
                                        CHECK(LENGTH([GROUP_CABLE]) <= 50), 
                                        CHECK(LENGTH([WIRE_CODE]) <= 15), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_3]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_2]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_1]) <= 25), 
                                        CHECK(LENGTH([CABLE_SECTION]) <= 14), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 5
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_WIRE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [WIRE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [WIRE_DESCRIPTION] VARCHAR(30),
                                        CHECK(LENGTH([WIRE_DESCRIPTION]) <= 30),
                                        CHECK(LENGTH([WIRE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 6
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_WIRE_CONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [WIRE_CODE] VARCHAR(15) Not NULL REFERENCES [SYSTEM_WIRE]([WIRE_CODE]), 
                                        [CONNECTION_NAME] VARCHAR(6) Not NULL, 
                                        CHECK(LENGTH([CONNECTION_NAME]) <= 6), 
                                        CHECK(LENGTH([WIRE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 7
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [CABLE_REVISION] VARCHAR(2) Not NULL, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL UNIQUE, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL, 
                                        [CABLE_SECTION] VARCHAR(14),
                                        [CABLE_TYPE] VARCHAR(12), 
                                        [CABLE_DIAMETER] FLOAT,
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CABLE_FROM_BOARD] VARCHAR(100),
                                        [CABLE_FROM_TERMINAL] VARCHAR(100), 
                                        [CABLE_TO_BOARD] VARCHAR(100),
                                        [CABLE_TO_TERMINAL] VARCHAR(100), 
                                        [CABLE_NOISE_LEVEL] VARCHAR(1),
                                        [CABLE_LENGTH_INITIAL] FLOAT, 
                                        [CABLE_LENGTH_FINAL] FLOAT,
                                        [CABLE_LENGTH_3D] FLOAT, 
                                        [CABLE_CHECK] Boolean,
                                        [CABLE_NOTE] VARCHAR(250), 
                                        [CABLE_3D_IMPORT] Boolean,
                                        [REEL_REVISION] VARCHAR(2), 
                                        [REEL_NAME] VARCHAR(100),
                                        [WP_CABLE_AREA] VARCHAR(250),
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),                                        
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([CABLE_JET]) <= 12), 
                                        CHECK(LENGTH([WP_CABLE_AREA]) <= 250),
                                        CHECK(LENGTH([REEL_NAME]) <= 250),
                                        CHECK(LENGTH([REEL_REVISION]) <= 2),
                                        CHECK(LENGTH([CABLE_NOTE]) <= 250),
                                        CHECK(LENGTH([CABLE_NOISE_LEVEL]) <= 1),
                                        CHECK(LENGTH([CABLE_TO_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_TO_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_CODE]) <= 15),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100),
                                        CHECK(LENGTH([CABLE_REVISION]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 8
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_INTERCONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL, 
                                        [CONNECTION_REVISION] VARCHAR(2) Not NULL, 
                                        [CONNECTION_FROM] VARCHAR(100),
                                        [CONNECTION_TO] VARCHAR(100), 
                                        [CONNECTION_NOTE] VARCHAR(250),
                                        [CONNECTION_MEMO] VARCHAR(1000), 
                                        CHECK(LENGTH([CONNECTION_MEMO]) <= 1000), 
                                        CHECK(LENGTH([CONNECTION_NOTE]) <= 250), 
                                        CHECK(LENGTH([CONNECTION_TO]) <= 100), 
                                        CHECK(LENGTH([CONNECTION_FROM]) <= 100), 
                                        CHECK(LENGTH([CABLE_NAME]) <= 100), 
                                        CHECK(LENGTH([CONNECTION_REVISION]) <= 2));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()


            'Table 10
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_INTERCONNECTION_DOCUMENT](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50),
                                        [CHAPTER_NUMBER] Integer, 
                                        [CONNECTION_REVISION] VARCHAR(2),
                                        [CABLE_NAME] VARCHAR(100), 
                                        [CABLE_CODE] VARCHAR(15),
                                        [CABLE_SECTION] VARCHAR(14), 
                                        [CABLE_TYPE] VARCHAR(12),
                                        [CABLE_DIAMETER] FLOAT, 
                                        [CONNECTION_NAME] VARCHAR(6),
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100), 
                                        [CABLE_FROM_BOARD] VARCHAR(100),
                                        [CABLE_FROM_TERMINAL] VARCHAR(100), 
                                        [CONNECTION_FROM] VARCHAR(100),
                                        [CABLE_TO_BOARD] VARCHAR(100), 
                                        [CABLE_TO_TERMINAL] VARCHAR(100),
                                        [CONNECTION_TO] VARCHAR(100), 
                                        [CONNECTION_NOTE] VARCHAR(250),
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),                                        
                                        CHECK(LENGTH([CABLE_JET]) <= 12), 
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50),
                                        CHECK(LENGTH([CONNECTION_NOTE]) <= 250),
                                        CHECK(LENGTH([CABLE_TO_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_TO_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_CODE]) <= 15),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100),
                                        CHECK(LENGTH([CONNECTION_REVISION]) <= 2),
                                        CHECK(LENGTH([CONNECTION_NAME]) <= 6));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 1
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTI_CRB] On [CHAPTER_TABLE_INTERCONNECTION]([CABLE_REFERENCE_BOARD]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 2
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTI_PF] On [CHAPTER_TABLE_INTERCONNECTION]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 3
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HRD_PF] On [HEADING_REFERENCE_DRAWINGS]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 5
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTI_PF] On [HEADING_TABLE_INTERCONNECTION]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 14
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SC_CC] ON [SYSTEM_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 15
            newProject_Db_Command.CommandText = "CREATE Index [IDX_SC_WC] ON [SYSTEM_CABLE]([WIRE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 16
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SW_WC] ON [SYSTEM_WIRE]([WIRE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 22
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CC] ON [TABLE_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 23
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CFB] ON [TABLE_CABLE]([CABLE_FROM_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 24
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TC_CN] ON [TABLE_CABLE]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 25
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CRB] ON [TABLE_CABLE]([CABLE_REFERENCE_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 26
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CTB] ON [TABLE_CABLE]([CABLE_TO_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 27
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_PF] ON [TABLE_CABLE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 32
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TID_CC] On [TABLE_INTERCONNECTION_DOCUMENT]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 33
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TID_CFB] On [TABLE_INTERCONNECTION_DOCUMENT]([CABLE_FROM_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 34
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TID_CN] On [TABLE_INTERCONNECTION_DOCUMENT]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 35
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TID_CRB] On [TABLE_INTERCONNECTION_DOCUMENT]([CABLE_REFERENCE_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 36
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TID_CTB] On [TABLE_INTERCONNECTION_DOCUMENT]([CABLE_TO_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 37
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TID_PF] On [TABLE_INTERCONNECTION_DOCUMENT]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 38
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TI_CN] ON [TABLE_INTERCONNECTION]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            ' Reached only after all 29 statements succeeded.
            If Not IsNothing(newProject_Db_Connection) Then
                ' Close is reached only on the success path; the Catch relies on Dispose alone.
                ' Nothing after this block uses the connection, so the method has finished with
                ' the file before the success box is shown.
                newProject_Db_Connection.Close()
                ' Dispose after Close releases the connection object at once instead of leaving
                ' that to the garbage collector.
                newProject_Db_Connection.Dispose()
            End If

            ' Modal; the caller resumes only after the user closes it.
            MsgBox("Cavplus database successfully created ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

        Catch ex As Exception
            ' Shown and swallowed. Tables created before the failing statement remain in the file.
            If newProject_Db_Connection IsNot Nothing Then newProject_Db_Connection.Dispose()
            ' The box gives the error text but not which of the 29 statements raised it. Since
            ' every table comes before any index here, what is left can be traced from the order.
            ' An error on the eighth CREATE, TABLE_INTERCONNECTION, leaves the first seven tables
            ' and no index. An error on any index leaves all nine tables and only the indexes
            ' created before it.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
        End Try
    End Sub

    ''' <summary>
    ''' Create Local Project DB for Cable Installation Print
    ''' </summary>
    ''' <param name="Project_Db_Path">DB Path</param>
    ''' <param name="Project_Db_Name">DB Name</param>
    Public Shared Sub CreateDB_PrintTCI(ByVal Project_Db_Path As String, ByVal Project_Db_Name As String)
        ' Builds the cable installation print file with 12 tables and 25 indexes, 37 statements
        ' committed one by one.
        Dim newProject_Db_Connection As SQLiteConnection = Nothing
        ' The cable installation print file creates its 12 tables first and then its 25 indexes.
        ' This connection string ends in New=True with no final semicolon; the pairs are split on
        ' semicolons, so it reads the same as in the other methods.
        ' TABLE_CABLE_INTERCONNECTION_DOCUMENT holds connection fields, board and terminal fields,
        ' four lengths and four route name and revision pairs in a single row, all nullable. Its
        ' six indexes are all non-unique, so the same cable or route name can repeat across rows.
        Try
            'Create new SqllConnectioni
            newProject_Db_Connection = New SQLiteConnection("Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";Version=3;New=True")
            'Open Db
            newProject_Db_Connection.Open()
            'Create SqlCommand ad Execute
            Dim newProject_Db_Command As SQLiteCommand = newProject_Db_Connection.CreateCommand
            'Table 1
            newProject_Db_Command.CommandText = "CREATE TABLE [CHAPTER_TABLE_INTERCONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CHAPTER_NUMBER] Integer Not NULL, 
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 2
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_REFERENCE_DRAWINGS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [DRAWING_NUMBER] VARCHAR(250),
                                        [DRAWING_TITLE] VARCHAR(250), 
                                        [DRAWING_NOTE] VARCHAR(250),
                                        [DRAWING_REV] VARCHAR(250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_NUMBER]) <= 250), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 3
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_CABLE_INSTALLATION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL REFERENCES [PROJECT_DOCUMENT]([PROJECT_FRAMEWORK]) ON UPDATE CASCADE, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] Boolean, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250), 
                                        CHECK(LENGTH([Format]) <= 250), 
                                        CHECK(LENGTH([SCALE_DOC]) <= 250), 
                                        CHECK(LENGTH([REPLACES]) <= 250), 
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2), 
                                        CHECK(LENGTH([REPLACED_BY]) <= 250), 
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250), 
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250), 
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250), 
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250), 
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250), 
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250), 
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250), 
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250), 
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250), 
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250), 
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250), 
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250), 
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250), 
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250), 
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250), 
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250), 
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 4
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [CABLE_SECTION] VARCHAR(14) Not NULL, 
                                        [CABLE_TYPE] VARCHAR(12) Not NULL, 
                                        [CABLE_DIAMETER] FLOAT Not NULL, 
                                        [CABLE_DESCRIPTION_1] VARCHAR(25),
                                        [CABLE_DESCRIPTION_2] VARCHAR(25), 
                                        [CABLE_DESCRIPTION_3] VARCHAR(25),
                                        [WIRE_CODE] VARCHAR(15) Not NULL, 
                                        [GROUP_CABLE] VARCHAR(50),
                                        [GROUP_FAVOURITE] VARCHAR(250), 
                                        [WP_CABLE_TYPE] VARCHAR(250),
                                        [WP_CABLE_TYPOLOGY] VARCHAR(250), 
                                        [WP_SECTION_GROUP] VARCHAR(250),
                                        [WP_CABLE_WIRES] VARCHAR(250), 
                                        CHECK(LENGTH([WP_CABLE_WIRES]) <= 250), 
                                        CHECK(LENGTH([WP_SECTION_GROUP]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPOLOGY]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPE]) <= 250), 
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250), 
                                        CHECK(LENGTH([GROUP_CABLE]) <= 50), 
                                        CHECK(LENGTH([WIRE_CODE]) <= 15), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_3]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_2]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_1]) <= 25), 
                                        CHECK(LENGTH([CABLE_SECTION]) <= 14), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 5
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [ROUTE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [ROUTE_DIMENSION] FLOAT Not NULL, 
                                        [ROUTE_TYPE] VARCHAR(1) Not NULL, 
                                        [ROUTE_DESCRIPTION_1] VARCHAR(25),
                                        [ROUTE_DESCRIPTION_2] VARCHAR(25), 
                                        [ROUTE_DESCRIPTION_3] VARCHAR(25),
                                        [GROUP_ROUTE] VARCHAR(50), 
                                        [GROUP_FAVOURITE] VARCHAR(250),
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250),
                                        CHECK(LENGTH([GROUP_ROUTE]) <= 50),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_3]) <= 25),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_2]) <= 25),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_1]) <= 25),
                                        CHECK(LENGTH([ROUTE_TYPE]) <= 1),
                                        CHECK(LENGTH([ROUTE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 6
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_WIRE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [WIRE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [WIRE_DESCRIPTION] VARCHAR(30),
                                        CHECK(LENGTH([WIRE_DESCRIPTION]) <= 30),
                                        CHECK(LENGTH([WIRE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 7
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_WIRE_CONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [WIRE_CODE] VARCHAR(15) Not NULL REFERENCES [SYSTEM_WIRE]([WIRE_CODE]), 
                                        [CONNECTION_NAME] VARCHAR(6) Not NULL, 
                                        CHECK(LENGTH([CONNECTION_NAME]) <= 6), 
                                        CHECK(LENGTH([WIRE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 8
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [CABLE_REVISION] VARCHAR(2) Not NULL, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL UNIQUE, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL, 
                                        [CABLE_SECTION] VARCHAR(14),
                                        [CABLE_TYPE] VARCHAR(12), 
                                        [CABLE_DIAMETER] FLOAT,
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CABLE_FROM_BOARD] VARCHAR(100),
                                        [CABLE_FROM_TERMINAL] VARCHAR(100), 
                                        [CABLE_TO_BOARD] VARCHAR(100),
                                        [CABLE_TO_TERMINAL] VARCHAR(100), 
                                        [CABLE_NOISE_LEVEL] VARCHAR(1),
                                        [CABLE_LENGTH_INITIAL] FLOAT, 
                                        [CABLE_LENGTH_FINAL] FLOAT,
                                        [CABLE_LENGTH_PRELIMINARY] FLOAT,
                                        [CABLE_LENGTH_3D] FLOAT, 
                                        [CABLE_CHECK] Boolean,
                                        [CABLE_NOTE] VARCHAR(250), 
                                        [CABLE_3D_IMPORT] Boolean,
                                        [REEL_REVISION] VARCHAR(2), 
                                        [REEL_NAME] VARCHAR(100),
                                        [WP_CABLE_AREA] VARCHAR(250),
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),                                        
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([CABLE_JET]) <= 12), 
                                        CHECK(LENGTH([WP_CABLE_AREA]) <= 250),
                                        CHECK(LENGTH([REEL_NAME]) <= 250),
                                        CHECK(LENGTH([REEL_REVISION]) <= 2),
                                        CHECK(LENGTH([CABLE_NOTE]) <= 250),
                                        CHECK(LENGTH([CABLE_NOISE_LEVEL]) <= 1),
                                        CHECK(LENGTH([CABLE_TO_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_TO_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_CODE]) <= 15),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100),
                                        CHECK(LENGTH([CABLE_REVISION]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 9
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_INTERCONNECTION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL, 
                                        [CONNECTION_REVISION] VARCHAR(2) Not NULL, 
                                        [CONNECTION_FROM] VARCHAR(100),
                                        [CONNECTION_TO] VARCHAR(100), 
                                        [CONNECTION_NOTE] VARCHAR(250),
                                        [CONNECTION_MEMO] VARCHAR(1000), 
                                        CHECK(LENGTH([CONNECTION_MEMO]) <= 1000), 
                                        CHECK(LENGTH([CONNECTION_NOTE]) <= 250), 
                                        CHECK(LENGTH([CONNECTION_TO]) <= 100), 
                                        CHECK(LENGTH([CONNECTION_FROM]) <= 100), 
                                        CHECK(LENGTH([CABLE_NAME]) <= 100), 
                                        CHECK(LENGTH([CONNECTION_REVISION]) <= 2));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 10
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [ROUTE_REVISION] VARCHAR(2) Not NULL, 
                                        [ROUTE_NAME] VARCHAR(100) Not NULL UNIQUE, 
                                        [ROUTE_CODE] VARCHAR(15) Not NULL, 
                                        [ROUTE_LENGTH] FLOAT,
                                        [ROUTE_NOISE_LEVEL] VARCHAR(8) Not NULL, 
                                        [ROUTE_3D_IMPORT] Boolean,
                                        CHECK(LENGTH([ROUTE_NOISE_LEVEL]) <= 8),
                                        CHECK(LENGTH([ROUTE_CODE]) <= 15),
                                        CHECK(LENGTH([ROUTE_NAME]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 11
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE_INSTALLATION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL, 
                                        [INSTALLATION_REVISION] VARCHAR(2) Not NULL, 
                                        [ROUTE_NAME] VARCHAR(100) Not NULL, 
                                        [ROUTE_SEQUENCE] Integer Not NULL, 
                                        [INSTALLATION_3D_IMPORT] Boolean,
                                        CHECK(LENGTH([ROUTE_NAME]) <= 100),
                                        CHECK(LENGTH([INSTALLATION_REVISION]) <= 2),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 12
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE_INTERCONNECTION_DOCUMENT](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50),
                                        [CHAPTER_NUMBER] Integer, 
                                        [CONNECTION_REVISION] VARCHAR(2),
                                        [CABLE_NAME] VARCHAR(100), 
                                        [CABLE_CODE] VARCHAR(15),
                                        [CABLE_SECTION] VARCHAR(14), 
                                        [CABLE_TYPE] VARCHAR(12),
                                        [CABLE_DIAMETER] FLOAT, 
                                        [CONNECTION_NAME] VARCHAR(6),
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100), 
                                        [CABLE_FROM_BOARD] VARCHAR(100),
                                        [CABLE_FROM_TERMINAL] VARCHAR(100), 
                                        [CONNECTION_FROM] VARCHAR(100),
                                        [CABLE_TO_BOARD] VARCHAR(100), 
                                        [CABLE_TO_TERMINAL] VARCHAR(100),
                                        [CONNECTION_TO] VARCHAR(100), 
                                        [CONNECTION_NOTE] VARCHAR(250),
                                        [CABLE_NOISE_LEVEL] VARCHAR(1),
                                        [CABLE_LENGTH_INITIAL] FLOAT, 
                                        [CABLE_LENGTH_FINAL] FLOAT,
                                        [CABLE_LENGTH_TOTAL] FLOAT,
                                        [CABLE_LENGTH_3D] FLOAT,
                                        [ROUTE_REVISION_1] VARCHAR(2), 
                                        [ROUTE_NAME_1] VARCHAR(100),
                                        [ROUTE_REVISION_2] VARCHAR(2), 
                                        [ROUTE_NAME_2] VARCHAR(100),
                                        [ROUTE_REVISION_3] VARCHAR(2), 
                                        [ROUTE_NAME_3] VARCHAR(100),
                                        [ROUTE_REVISION_4] VARCHAR(2), 
                                        [ROUTE_NAME_4] VARCHAR(100),
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),                                        
                                        CHECK(LENGTH([CABLE_JET]) <= 12), 
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION_4]) <= 2),
                                        CHECK(LENGTH([ROUTE_NAME_4]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION_3]) <= 2),
                                        CHECK(LENGTH([ROUTE_NAME_3]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION_2]) <= 2),
                                        CHECK(LENGTH([ROUTE_NAME_2]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION_1]) <= 2),
                                        CHECK(LENGTH([ROUTE_NAME_1]) <= 100),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50),
                                        CHECK(LENGTH([CABLE_NOISE_LEVEL]) <= 1),
                                        CHECK(LENGTH([CONNECTION_NOTE]) <= 250),
                                        CHECK(LENGTH([CABLE_TO_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_TO_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_CODE]) <= 15),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100),
                                        CHECK(LENGTH([CONNECTION_REVISION]) <= 2),
                                        CHECK(LENGTH([CONNECTION_NAME]) <= 6));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 1
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTI_CRB] On [CHAPTER_TABLE_INTERCONNECTION]([CABLE_REFERENCE_BOARD]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 2
            newProject_Db_Command.CommandText = "CREATE Index [IDX_CTI_PF] On [CHAPTER_TABLE_INTERCONNECTION]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 3
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HRD_PF] On [HEADING_REFERENCE_DRAWINGS]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 4
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTCI_PF] On [HEADING_TABLE_CABLE_INSTALLATION]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 11
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SC_CC] ON [SYSTEM_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 13
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SRO_RC] ON [SYSTEM_ROUTE]([ROUTE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 14
            newProject_Db_Command.CommandText = "CREATE Index [IDX_SC_WC] ON [SYSTEM_CABLE]([WIRE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 16
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SW_WC] ON [SYSTEM_WIRE]([WIRE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 24
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CC] ON [TABLE_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 25
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CFB] ON [TABLE_CABLE]([CABLE_FROM_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 26
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TC_CN] ON [TABLE_CABLE]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 27
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CRB] ON [TABLE_CABLE]([CABLE_REFERENCE_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 28
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CTB] ON [TABLE_CABLE]([CABLE_TO_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 29
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_PF] ON [TABLE_CABLE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 37
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TI_CN] ON [TABLE_INTERCONNECTION]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 41
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TRO_PF] ON [TABLE_ROUTE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 42
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TRO_RN] ON [TABLE_ROUTE]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 43
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCI_RN] ON [TABLE_CABLE_INSTALLATION]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 44
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCI_CN] ON [TABLE_CABLE_INSTALLATION]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 45
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCID_CC] On [TABLE_CABLE_INTERCONNECTION_DOCUMENT]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 46
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCID_CFB] On [TABLE_CABLE_INTERCONNECTION_DOCUMENT]([CABLE_FROM_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 47
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCID_CN] On [TABLE_CABLE_INTERCONNECTION_DOCUMENT]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 48
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCID_CRB] On [TABLE_CABLE_INTERCONNECTION_DOCUMENT]([CABLE_REFERENCE_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 49
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCID_CTB] On [TABLE_CABLE_INTERCONNECTION_DOCUMENT]([CABLE_TO_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 50
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCID_PF] On [TABLE_CABLE_INTERCONNECTION_DOCUMENT]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            ' Reached only after all 37 statements succeeded.
            If Not IsNothing(newProject_Db_Connection) Then
                ' Close followed by Dispose on the success path matches the Dispose in the Catch,
                ' so the connection is released on whichever path the method takes.
                newProject_Db_Connection.Close()
                ' Dispose releases the connection object immediately after Close.
                newProject_Db_Connection.Dispose()
            End If

            ' Modal success message, shown only on this path.
            MsgBox("Cavplus database successfully created ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

        Catch ex As Exception
            ' Shown and swallowed; the caller gets no signal that the file is incomplete.
            If newProject_Db_Connection IsNot Nothing Then newProject_Db_Connection.Dispose()
            ' With tables first and indexes after, a failure while indexing still leaves all 12
            ' tables in the file; only the indexes from the failing one onward are missing. For
            ' example, a failure at the fifth index statement, IDX_SC_CC, leaves the four chapter
            ' and heading indexes created before it. Nothing reports this state to the caller
            ' apart from the box.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
        End Try
    End Sub

    ''' <summary>
    ''' Create Local Project DB for Route Print
    ''' </summary>
    ''' <param name="Project_Db_Path">DB Path</param>
    ''' <param name="Project_Db_Name">DB Name</param>
    Public Shared Sub CreateDB_PrintTRo(ByVal Project_Db_Path As String, ByVal Project_Db_Name As String)
        ' Builds the route print file with 8 tables and 17 indexes, 25 statements committed one by
        ' one.
        Dim newProject_Db_Connection As SQLiteConnection = Nothing
        ' The route print file creates 8 tables and then 17 indexes. Unlike the other print files,
        ' it has no chapter table, and HEADING_TABLE_ROUTE is its only heading table. Each
        ' TABLE_ROUTE_DOCUMENT row holds route fields (code, length, noise level, dimension,
        ' filling) beside one cable's code, section, type, diameter and noise level. All of these
        ' are nullable. Both of its indexes, on CABLE_NAME and ROUTE_NAME, are non-unique, so the
        ' same route or cable name may repeat across rows.
        Try
            'Create new SqllConnectioni
            newProject_Db_Connection = New SQLiteConnection("Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";Version=3;New=True;")
            'Open Db
            newProject_Db_Connection.Open()
            'Create SqlCommand ad Execute
            Dim newProject_Db_Command As SQLiteCommand = newProject_Db_Connection.CreateCommand
            'Table 1
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_REFERENCE_DRAWINGS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [DRAWING_NUMBER] VARCHAR(250),
                                        [DRAWING_TITLE] VARCHAR(250), 
                                        [DRAWING_NOTE] VARCHAR(250),
                                        [DRAWING_REV] VARCHAR(250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_TITLE]) <= 250), 
                                        CHECK(LENGTH([DRAWING_NUMBER]) <= 250), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"

            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 6
            newProject_Db_Command.CommandText = "CREATE TABLE [HEADING_TABLE_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [REVISION_NUMBER] VARCHAR(2) Not NULL, 
                                        [REVISION_DESCRIPTION] VARCHAR(250) Not NULL, 
                                        [REVISION_DATE] Date Default NULL, 
                                        [REVISION_DRAWN] VARCHAR(250),
                                        [REVISION_CHECKED] VARCHAR(250), 
                                        [REVISION_APPROVED] VARCHAR(250),
                                        [REFERENCE_DATE] Date Default NULL, 
                                        [REFERENCE_DRAWN] VARCHAR(250),
                                        [REFERENCE_CHECKED] VARCHAR(250), 
                                        [CLIENT_NAME] VARCHAR(250),
                                        [CLIENT_LOCATION] VARCHAR(250), 
                                        [DOCUMENT_CODE_SOLVANEX] VARCHAR(250),
                                        [DOCUMENT_CODE_CLIENT] VARCHAR(250), 
                                        [DOCUMENT_TITLE_1] VARCHAR(250),
                                        [DOCUMENT_TITLE_2] VARCHAR(250), 
                                        [DOCUMENT_TITLE_3] VARCHAR(250),
                                        [CODE_EQUAL] VARCHAR(250), 
                                        [OBTEINED_FROM] VARCHAR(250),
                                        [SUBSTITUITE_FOR] VARCHAR(250), 
                                        [REPLACED_BY] VARCHAR(250),
                                        [REVISION_CURRENT] VARCHAR(2), 
                                        [PAGE1_NUMBER] Integer,
                                        [REPLACES] VARCHAR(250), 
                                        [SCALE_DOC] VARCHAR(250),
                                        [Format] VARCHAR(250), 
                                        [SHEETS] VARCHAR(250),
                                        [NOT_FOR_CONSTRUCTION] BOOLEAN, 
                                        [CLIENT_NAME_EXTENDED] VARCHAR(250),                                        
                                        [PROJECT_CONTRACT] VARCHAR(10), 
                                        CHECK(LENGTH([PROJECT_CONTRACT]) <= 10),                                        
                                        CHECK(LENGTH([CLIENT_NAME_EXTENDED]) <= 250),
                                        CHECK(LENGTH([SHEETS]) <= 250),
                                        CHECK(LENGTH([Format]) <= 250),
                                        CHECK(LENGTH([SCALE_DOC]) <= 250),
                                        CHECK(LENGTH([REPLACES]) <= 250),
                                        CHECK(LENGTH([REVISION_CURRENT]) <= 2),
                                        CHECK(LENGTH([REPLACED_BY]) <= 250),
                                        CHECK(LENGTH([SUBSTITUITE_FOR]) <= 250),
                                        CHECK(LENGTH([OBTEINED_FROM]) <= 250),
                                        CHECK(LENGTH([CODE_EQUAL]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_3]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_2]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_TITLE_1]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_CLIENT]) <= 250),
                                        CHECK(LENGTH([DOCUMENT_CODE_SOLVANEX]) <= 250),
                                        CHECK(LENGTH([CLIENT_LOCATION]) <= 250),
                                        CHECK(LENGTH([CLIENT_NAME]) <= 250),
                                        CHECK(LENGTH([REFERENCE_CHECKED]) <= 250),
                                        CHECK(LENGTH([REFERENCE_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_APPROVED]) <= 250),
                                        CHECK(LENGTH([REVISION_CHECKED]) <= 250),
                                        CHECK(LENGTH([REVISION_DRAWN]) <= 250),
                                        CHECK(LENGTH([REVISION_DESCRIPTION]) <= 250),
                                        CHECK(LENGTH([REVISION_NUMBER]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()


            'Table 7
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [CABLE_SECTION] VARCHAR(14) Not NULL, 
                                        [CABLE_TYPE] VARCHAR(12) Not NULL, 
                                        [CABLE_DIAMETER] FLOAT Not NULL, 
                                        [CABLE_DESCRIPTION_1] VARCHAR(25),
                                        [CABLE_DESCRIPTION_2] VARCHAR(25), 
                                        [CABLE_DESCRIPTION_3] VARCHAR(25),
                                        [WIRE_CODE] VARCHAR(15) Not NULL REFERENCES [SYSTEM_WIRE]([WIRE_CODE]), 
                                        [GROUP_CABLE] VARCHAR(50),
                                        [GROUP_FAVOURITE] VARCHAR(250), 
                                        [WP_CABLE_TYPE] VARCHAR(250),
                                        [WP_CABLE_TYPOLOGY] VARCHAR(250), 
                                        [WP_SECTION_GROUP] VARCHAR(250),
                                        [WP_CABLE_WIRES] VARCHAR(250), 
                                        CHECK(LENGTH([WP_CABLE_WIRES]) <= 250), 
                                        CHECK(LENGTH([WP_SECTION_GROUP]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPOLOGY]) <= 250), 
                                        CHECK(LENGTH([WP_CABLE_TYPE]) <= 250), 
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250), 
                                        CHECK(LENGTH([GROUP_CABLE]) <= 50), 
                                        CHECK(LENGTH([WIRE_CODE]) <= 15), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_3]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_2]) <= 25), 
                                        CHECK(LENGTH([CABLE_DESCRIPTION_1]) <= 25), 
                                        CHECK(LENGTH([CABLE_SECTION]) <= 14), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()


            'Table 8
            newProject_Db_Command.CommandText = "CREATE TABLE [SYSTEM_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [ROUTE_CODE] VARCHAR(15) Not NULL UNIQUE, 
                                        [ROUTE_DIMENSION] FLOAT Not NULL, 
                                        [ROUTE_TYPE] VARCHAR(1) Not NULL, 
                                        [ROUTE_DESCRIPTION_1] VARCHAR(25),
                                        [ROUTE_DESCRIPTION_2] VARCHAR(25), 
                                        [ROUTE_DESCRIPTION_3] VARCHAR(25),
                                        [GROUP_ROUTE] VARCHAR(50), 
                                        [GROUP_FAVOURITE] VARCHAR(250),
                                        CHECK(LENGTH([GROUP_FAVOURITE]) <= 250),
                                        CHECK(LENGTH([GROUP_ROUTE]) <= 50),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_3]) <= 25),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_2]) <= 25),
                                        CHECK(LENGTH([ROUTE_DESCRIPTION_1]) <= 25),
                                        CHECK(LENGTH([ROUTE_TYPE]) <= 1),
                                        CHECK(LENGTH([ROUTE_CODE]) <= 15));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 9
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [CABLE_REVISION] VARCHAR(2) Not NULL, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL UNIQUE, 
                                        [CABLE_CODE] VARCHAR(15) Not NULL, 
                                        [CABLE_SECTION] VARCHAR(14),
                                        [CABLE_TYPE] VARCHAR(12), 
                                        [CABLE_DIAMETER] FLOAT,
                                        [CABLE_REFERENCE_BOARD] VARCHAR(100) Not NULL, 
                                        [CABLE_FROM_BOARD] VARCHAR(100),
                                        [CABLE_FROM_TERMINAL] VARCHAR(100), 
                                        [CABLE_TO_BOARD] VARCHAR(100),
                                        [CABLE_TO_TERMINAL] VARCHAR(100), 
                                        [CABLE_NOISE_LEVEL] VARCHAR(1),
                                        [CABLE_LENGTH_INITIAL] FLOAT, 
                                        [CABLE_LENGTH_FINAL] FLOAT,
                                        [CABLE_LENGTH_3D] FLOAT, 
                                        [CABLE_CHECK] Boolean,
                                        [CABLE_NOTE] VARCHAR(250), 
                                        [CABLE_3D_IMPORT] Boolean,
                                        [REEL_REVISION] VARCHAR(2), 
                                        [REEL_NAME] VARCHAR(100),
                                        [WP_CABLE_AREA] VARCHAR(250),
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),                                        
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([CABLE_JET]) <= 12), 
                                        CHECK(LENGTH([WP_CABLE_AREA]) <= 250),
                                        CHECK(LENGTH([REEL_NAME]) <= 250),
                                        CHECK(LENGTH([REEL_REVISION]) <= 2),
                                        CHECK(LENGTH([CABLE_NOTE]) <= 250),
                                        CHECK(LENGTH([CABLE_NOISE_LEVEL]) <= 1),
                                        CHECK(LENGTH([CABLE_TO_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_TO_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_TERMINAL]) <= 100),
                                        CHECK(LENGTH([CABLE_FROM_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_REFERENCE_BOARD]) <= 100),
                                        CHECK(LENGTH([CABLE_CODE]) <= 15),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100),
                                        CHECK(LENGTH([CABLE_REVISION]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 10
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_CABLE_INSTALLATION](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [CABLE_NAME] VARCHAR(100) Not NULL, 
                                        [INSTALLATION_REVISION] VARCHAR(2) Not NULL, 
                                        [ROUTE_NAME] VARCHAR(100) Not NULL, 
                                        [ROUTE_SEQUENCE] Integer Not NULL, 
                                        [INSTALLATION_3D_IMPORT] Boolean,
                                        CHECK(LENGTH([ROUTE_NAME]) <= 100),
                                        CHECK(LENGTH([INSTALLATION_REVISION]) <= 2),
                                        CHECK(LENGTH([CABLE_NAME]) <= 100));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 12
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_ROUTE](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50) Not NULL, 
                                        [ROUTE_REVISION] VARCHAR(2) Not NULL, 
                                        [ROUTE_NAME] VARCHAR(100) Not NULL UNIQUE, 
                                        [ROUTE_CODE] VARCHAR(15) Not NULL, 
                                        [ROUTE_LENGTH] FLOAT,
                                        [ROUTE_NOISE_LEVEL] VARCHAR(8) Not NULL, 
                                        [ROUTE_3D_IMPORT] Boolean,
                                        CHECK(LENGTH([ROUTE_NOISE_LEVEL]) <= 8),
                                        CHECK(LENGTH([ROUTE_CODE]) <= 15),
                                        CHECK(LENGTH([ROUTE_NAME]) <= 100),
                                        CHECK(LENGTH([ROUTE_REVISION]) <= 2),
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'Table 13
            newProject_Db_Command.CommandText = "CREATE TABLE [TABLE_ROUTE_DOCUMENT](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE, 
                                        [ID_TIMESTAMP] TIMESTAMP Not NULL Default CURRENT_TIMESTAMP, 
                                        [PROJECT_FRAMEWORK] VARCHAR(50),
                                        [ROUTE_REVISION] VARCHAR(2), 
                                        [ROUTE_NAME] VARCHAR(100),
                                        [ROUTE_CODE] VARCHAR(15), 
                                        [ROUTE_LENGTH] FLOAT,
                                        [ROUTE_NOISE_LEVEL] VARCHAR(8), 
                                        [ROUTE_DIMENSION] FLOAT,
                                        [ROUTE_FILLING] FLOAT, 
                                        [ROUTE_3D_IMPORT] Boolean,
                                        [CABLE_REVISION] VARCHAR(2), 
                                        [CABLE_NAME] VARCHAR(100),
                                        [CABLE_CODE] VARCHAR(15), 
                                        [CABLE_SECTION] VARCHAR(14),
                                        [CABLE_TYPE] VARCHAR(12), 
                                        [CABLE_DIAMETER] FLOAT,
                                        [CABLE_NOISE_LEVEL] VARCHAR(1), 
                                        [CABLE_JET] VARCHAR(12),
                                        [CABLE_ELET_DIAG_PAGE] VARCHAR(100),                                        
                                        CHECK(LENGTH([CABLE_JET]) <= 12), 
                                        CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100),
                                        CHECK(LENGTH([ROUTE_NOISE_LEVEL]) <= 8), 
                                        CHECK(LENGTH([ROUTE_CODE]) <= 15), 
                                        CHECK(LENGTH([ROUTE_NAME]) <= 100), 
                                        CHECK(LENGTH([ROUTE_REVISION]) <= 2), 
                                        CHECK(LENGTH([PROJECT_FRAMEWORK]) <= 50), 
                                        CHECK(LENGTH([CABLE_NOISE_LEVEL]) <= 1), 
                                        CHECK(LENGTH([CABLE_CODE]) <= 15), 
                                        CHECK(LENGTH([CABLE_NAME]) <= 100), 
                                        CHECK(LENGTH([CABLE_REVISION]) <= 2));"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 1
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HRD_PF] On [HEADING_REFERENCE_DRAWINGS]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 3
            newProject_Db_Command.CommandText = "CREATE Index [IDX_HTRO_PF] ON [HEADING_TABLE_ROUTE]([PROJECT_FRAMEWORK]);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 10
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SC_CC] ON [SYSTEM_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 11
            newProject_Db_Command.CommandText = "CREATE Index [IDX_SC_WC] ON [SYSTEM_CABLE]([WIRE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 12
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_SRO_RC] ON [SYSTEM_ROUTE]([ROUTE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 14
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCI_CN] ON [TABLE_CABLE_INSTALLATION]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 15
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TCI_RN] ON [TABLE_CABLE_INSTALLATION]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 20
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CC] ON [TABLE_CABLE]([CABLE_CODE] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 21
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CFB] ON [TABLE_CABLE]([CABLE_FROM_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 22
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TC_CN] ON [TABLE_CABLE]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 23
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CRB] ON [TABLE_CABLE]([CABLE_REFERENCE_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 24
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_CTB] ON [TABLE_CABLE]([CABLE_TO_BOARD] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 25
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TC_PF] ON [TABLE_CABLE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 29
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TRD_CN] ON [TABLE_ROUTE_DOCUMENT]([CABLE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 30
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TRD_RN] ON [TABLE_ROUTE_DOCUMENT]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 31
            newProject_Db_Command.CommandText = "CREATE Index [IDX_TRO_PF] ON [TABLE_ROUTE]([PROJECT_FRAMEWORK] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            'IDX 32
            newProject_Db_Command.CommandText = "CREATE UNIQUE INDEX [IDX_TRO_RN] ON [TABLE_ROUTE]([ROUTE_NAME] ASC);"
            'Execute
            newProject_Db_Command.ExecuteNonQuery()

            ' Reached only after all 25 statements succeeded.
            If Not IsNothing(newProject_Db_Connection) Then
                ' The connection was assigned before Open, so it cannot be Nothing here. Close
                ' then ends the session on the file before Dispose releases the object.
                newProject_Db_Connection.Close()
                ' Dispose releases the connection object immediately after Close.
                newProject_Db_Connection.Dispose()
            End If

            ' Modal success message, shown only on this path.
            MsgBox("Cavplus database successfully created ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

        Catch ex As Exception
            ' Shown and swallowed, as in the other creation methods.
            If newProject_Db_Connection IsNot Nothing Then newProject_Db_Connection.Dispose()
            ' Because tables come first, an error among the 17 index statements leaves all eight
            ' tables but only some indexes. An error among the tables leaves no index at all. The
            ' box shows only the provider's message.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
        End Try
    End Sub

    ''' <summary>
    ''' Update DB
    ''' </summary>
    ''' <param name="Project_Db_Path">DB Path</param>
    ''' <param name="Project_Db_Name">DB Name</param>
    Public Shared Sub AggiornaDB(ByVal Project_Db_Path As String, ByVal Project_Db_Name As String)
        ' Brings an existing project file up to the current column set in two steps. Each step
        ' checks one marker column and, if it is absent, adds a group of columns with ALTER TABLE
        ' and then runs VACUUM.
        Dim newConnection As SQLiteConnection = Nothing
        ' Declared before the Try so the Catch can reach it. It holds the most recent transaction
        ' begun. After step 1 commits, it still points at that finished transaction. If step 2
        ' then fails before beginning its own, the Catch disposes the committed one, which changes
        ' nothing in the file. It stays Nothing when neither step needs to alter the file.
        Dim systemTransaction As SQLiteTransaction = Nothing
        ' One Try covers both steps, so any exception in step 1 skips all of step 2 and its
        ' message. Step 2 reads HEADING_TABLE_CABLE only after step 1 has committed. A file
        ' missing both column groups is therefore carried through both steps in a single call.
        Try
            ' Index into systemColumns. It is set to 0 before each loop and not changed inside it.
            ' Every column name is therefore written to slot 0, and the marker check reads it back
            ' from that same slot.
            Dim systemColumnCount As Integer = 0
            ' Holds the SELECT that each step runs only to learn a table's columns; step 2 assigns
            ' its own query.
            Dim sql_Begin As String = Nothing
            ' Holds each ALTER, and later VACUUM, before it is copied into CommandText.
            Dim sql As String = Nothing
            ' Replaced by a new DataSet in each step, so the table found by name in step 2 carries
            ' only HEADING_TABLE_CABLE's columns.
            Dim systemDataSet As DataSet
            ' Built anew in each step, over that step's connection and SELECT.
            Dim systemDataAdapter As SQLiteDataAdapter
            ' Set only when a step actually ran its ALTERs, so the version message appears only
            ' for files that changed.
            Dim Aggiornato As Boolean = False


            '----------------------------------------------------------------------------------------
            'AGGIORNAMENTO Ver. 2.0.0.0
            '----------------------------------------------------------------------------------------
            Dim Aggiorna_Trovato As Boolean = True

            ' Each step opens a fresh connection and closes it at the end of the step.
            newConnection = New SQLiteConnection()
            ' "foreign keys=true" turns on foreign-key enforcement for this connection only. The
            ' ALTERs below add plain nullable columns with no REFERENCES, which that setting does
            ' not restrict.
            newConnection.ConnectionString = "Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";New=False; foreign keys=true; Version=3;"
            ' The file is opened before anything is read. If it cannot be opened, or lacks
            ' TABLE_CABLE so that the SELECT below fails, the Catch shows the error and neither
            ' step changes the file.
            newConnection.Open()

            ' The query is used only to learn the column list of TABLE_CABLE.
            sql_Begin = ("SELECT * FROM TABLE_CABLE; ")
            ' A fresh DataSet for step 1's column probe.
            systemDataSet = New DataSet
            ' The adapter is given a connection that is already open. Fill leaves a connection in
            ' the state it found it, so newConnection is still open afterwards and can begin the
            ' transaction below.
            systemDataAdapter = New SQLiteDataAdapter(sql_Begin, newConnection)
            ' SQLiteCommandBuilder attaches to this adapter and derives insert, update and delete
            ' commands from its SELECT on demand.
            Dim systemCommandBuilder As New SQLiteCommandBuilder(systemDataAdapter)
            ' "VER_TABLE_CABLE" is only the name of the DataTable inside this DataSet and means
            ' nothing in the database file.
            systemDataAdapter.Fill(systemDataSet, "VER_TABLE_CABLE")
            ' In VB the number in Dim is the upper bound, so the array has Count + 1 slots. For a
            ' TABLE_CABLE laid out as CreateDB makes it, Count is 25, so the slots run from 0 to
            ' 25.
            Dim systemColumns(systemDataSet.Tables("VER_TABLE_CABLE").Columns.Count) As String
            ' Reset before the loop; step 2 resets it again before its own loop.
            systemColumnCount = 0

            ' The loop stops at the first column named CABLE_JET. When no column matches,
            ' Aggiorna_Trovato keeps its starting value True, which is what triggers the upgrade.
            For Each column As DataColumn In systemDataSet.Tables("VER_TABLE_CABLE").Columns
                ' The name is copied from the DataColumn before the comparison, so the test sees
                ' the column name exactly as the provider reports it for the SELECT.
                systemColumns(systemColumnCount) = column.ColumnName
                ' The comparison is exact and case-sensitive under VB's default binary compare. A
                ' column spelled in another case would not count as present, and the ALTER below
                ' would then fail with a duplicate column error.
                If systemColumns(systemColumnCount) = "CABLE_JET" Then
                    ' The marker is present, so the ALTER block is skipped. Each print file made
                    ' by the methods above already has CABLE_JET in its TABLE_CABLE, so on such a
                    ' file this step does nothing.
                    Aggiorna_Trovato = False
                    ' Leaves the loop at the marker; the remaining columns are not examined.
                    Exit For
                End If
            Next

            ' True means the marker column was not found, so the file predates this step.
            If Aggiorna_Trovato = True Then

                ' One command object serves every statement in this step, including the VACUUM.
                Dim systemCommand As SQLiteCommand = newConnection.CreateCommand
                ' BeginTransaction groups the seven ALTERs. SQLite applies ALTER TABLE inside a
                ' transaction, so a rollback also removes any column already added within it.
                systemTransaction = newConnection.BeginTransaction()
                ' Attaching the transaction to the command makes each ALTER below part of it.
                systemCommand.Transaction = systemTransaction
                ' ADD appends the column at the end of the table. Every existing row reads NULL in
                ' it, since no default is given.
                sql = ("ALTER TABLE TABLE_CABLE ADD CABLE_JET VARCHAR(12) NULL ;")
                ' Only CommandText changes between statements; the Transaction set above stays on
                ' the command for every ALTER in this step. CABLE_JET is added without the
                ' CHECK(LENGTH([CABLE_JET]) <= 12) that CreateDB declares. The (12) sets only TEXT
                ' affinity in SQLite, so an upgraded file accepts a 20-character value that a new
                ' file rejects.
                systemCommand.CommandText = sql
                ' This is the first write in the transaction. If it throws, no column has been
                ' added, and the Catch disposes the open transaction.
                systemCommand.ExecuteNonQuery()

                ' Added right after CABLE_JET, so on a successful run both TABLE_CABLE columns
                ' appear together.
                sql = ("ALTER TABLE TABLE_CABLE ADD CABLE_ELET_DIAG_PAGE VARCHAR(100) NULL ;")
                ' CABLE_ELET_DIAG_PAGE likewise comes without CreateDB's
                ' CHECK(LENGTH([CABLE_ELET_DIAG_PAGE]) <= 100). An upgraded file therefore stores
                ' a 150-character value that a newly created file refuses.
                systemCommand.CommandText = sql
                ' Both TABLE_CABLE columns now exist inside the uncommitted transaction. A later
                ' run's probe finds CABLE_JET only once the Commit below succeeds.
                systemCommand.ExecuteNonQuery()

                ' If any heading table already has CLIENT_NAME_EXTENDED, that ALTER fails and the
                ' remaining ones are not run. The transaction is then not committed, so CABLE_JET
                ' is not kept either and a later run tries this whole block again.
                sql = ("ALTER TABLE HEADING_TABLE_CABLE ADD CLIENT_NAME_EXTENDED VARCHAR(250) NULL ;")
                ' The heading tables follow the same pattern. CLIENT_NAME_EXTENDED arrives without
                ' the CHECK(LENGTH <= 250) that CreateDB declares. A 300-character client name
                ' therefore fits an upgraded heading table but not a new one.
                systemCommand.CommandText = sql
                ' First of five heading-table ALTERs, run in the same order in which CreateDB
                ' creates these tables.
                systemCommand.ExecuteNonQuery()

                ' Second heading table. An error here still leaves the earlier ALTERs uncommitted,
                ' so they are discarded together with the transaction.
                sql = ("ALTER TABLE HEADING_TABLE_CABLE_INSTALLATION ADD CLIENT_NAME_EXTENDED VARCHAR(250) NULL ;")
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' Third heading table; the same column with the same declaration.
                sql = ("ALTER TABLE HEADING_TABLE_INTERCONNECTION ADD CLIENT_NAME_EXTENDED VARCHAR(250) NULL ;")
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' HEADING_TABLE_REEL exists only in the project schema, not in any print file, so
                ' this statement fails on a print file.
                sql = ("ALTER TABLE HEADING_TABLE_REEL ADD CLIENT_NAME_EXTENDED VARCHAR(250) NULL ;")
                ' An exception on this statement leaves the two TABLE_CABLE ALTERs and the first
                ' three heading ALTERs uncommitted. The Catch's Dispose discards all five.
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' Last ALTER of step 1. After it runs, all seven column additions are pending
                ' together.
                sql = ("ALTER TABLE HEADING_TABLE_ROUTE ADD CLIENT_NAME_EXTENDED VARCHAR(250) NULL ;")
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' Commit makes all seven additions durable at once; until then, another connection
                ' to the file sees none of them. From here on, the Catch can no longer undo this
                ' step.
                systemTransaction.Commit()

                ' VACUUM rewrites the whole file into a compact copy. It needs free disk space for
                ' a temporary copy about as large as the database.
                sql = ("VACUUM;")
                ' VACUUM has to follow Commit, because SQLite refuses to run VACUUM inside an open
                ' transaction.
                systemCommand.CommandText = sql
                ' If VACUUM throws, the ALTERs stay committed but Aggiornato is not set, so the
                ' version box is skipped. The next run finds CABLE_JET and skips step 1, including
                ' its VACUUM.
                systemCommand.ExecuteNonQuery()

                ' Set only after both the commit and the VACUUM have succeeded.
                Aggiornato = True

            End If

            ' Shown only when step 1 ran its ALTERs; an already current file passes silently.
            If Aggiornato = True Then MsgBox("Cavplus database update to Version 2.0.0.0 ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            ' Closed before step 2 replaces the variable with a new connection. Otherwise this
            ' connection would stay open until collected while the next one works on the same
            ' file.
            newConnection.Close()
            Aggiornato = False
            ' Starts True for the same reason as Aggiorna_Trovato: a missing marker column means
            ' the step must run.
            Dim Aggiorna_Trovato_2 As Boolean = True

            '----------------------------------------------------------------------------------------
            'AGGIORNAMENTO Ver. 3.1.0.0
            '----------------------------------------------------------------------------------------
            newConnection = New SQLiteConnection()
            ' Same connection settings as step 1, including foreign-key enforcement for this
            ' connection.
            newConnection.ConnectionString = "Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";New=False; foreign keys=true; Version=3;"
            ' Opened after step 1's connection was closed, so this step reads the file as step 1
            ' left it, including any columns just committed.
            newConnection.Open()

            ' Only HEADING_TABLE_CABLE is checked for PROJECT_CONTRACT, but the column is added to
            ' all five heading tables. Their presence is assumed to match that one table.
            sql_Begin = ("SELECT * FROM HEADING_TABLE_CABLE; ")
            ' A new DataSet for the heading probe.
            systemDataSet = New DataSet
            ' The same adapter pattern as step 1, now reading HEADING_TABLE_CABLE through the
            ' second connection. Fill again leaves that connection open for the transaction.
            systemDataAdapter = New SQLiteDataAdapter(sql_Begin, newConnection)
            ' A separate builder for the new adapter; step 1's builder stays bound to the adapter
            ' it was created with.
            Dim systemCommandBuilder_2 As New SQLiteCommandBuilder(systemDataAdapter)
            ' Reusing the name "VER_TABLE_CABLE" does not clash with step 1, because systemDataSet
            ' was replaced with a new DataSet just above.
            systemDataAdapter.Fill(systemDataSet, "VER_TABLE_CABLE")
            ' ReDim discards the old contents and resizes the array for the heading table. In
            ' CreateDB's layout, a HEADING_TABLE_CABLE that still lacks PROJECT_CONTRACT has 31
            ' columns, giving slots 0 to 31.
            ReDim systemColumns(systemDataSet.Tables("VER_TABLE_CABLE").Columns.Count)
            ' Back to slot 0, as in step 1.
            systemColumnCount = 0

            ' Stops at the first column named PROJECT_CONTRACT, using the same exact,
            ' case-sensitive comparison as step 1.
            For Each column As DataColumn In systemDataSet.Tables("VER_TABLE_CABLE").Columns
                ' Copied into slot 0 and then compared, as in step 1.
                systemColumns(systemColumnCount) = column.ColumnName
                ' The HEADING_TABLE_CABLE made by CreateDB_PrintTC already includes
                ' PROJECT_CONTRACT, so on such a file the match is found here and the step is
                ' skipped.
                If systemColumns(systemColumnCount) = "PROJECT_CONTRACT" Then
                    ' The marker is present, so no heading table is altered.
                    Aggiorna_Trovato_2 = False
                    ' Stops at the marker; later columns are not read.
                    Exit For
                End If
            Next

            ' True means PROJECT_CONTRACT is absent from HEADING_TABLE_CABLE.
            If Aggiorna_Trovato_2 = True Then

                ' One command object for the five ALTERs and the VACUUM of this step.
                Dim systemCommand As SQLiteCommand = newConnection.CreateCommand
                ' A new transaction replaces step 1's finished one in systemTransaction, so the
                ' Catch now disposes this one.
                systemTransaction = newConnection.BeginTransaction()
                ' Ties each ALTER below to this transaction.
                systemCommand.Transaction = systemTransaction
                ' The new column is nullable with no default, so existing heading rows read NULL.
                ' The 10 in VARCHAR(10) is not enforced here, unlike the CHECK that CreateDB adds.
                sql = ("ALTER TABLE HEADING_TABLE_CABLE ADD PROJECT_CONTRACT VARCHAR(10) NULL ;")
                ' Only HEADING_TABLE_CABLE was probed, so this first ALTER is the only one known
                ' in advance to be needed.
                systemCommand.CommandText = sql
                ' If this throws, nothing has been added in step 2, and the Catch disposes the
                ' open transaction.
                systemCommand.ExecuteNonQuery()

                ' If this table already has PROJECT_CONTRACT while HEADING_TABLE_CABLE lacked it,
                ' the statement throws a duplicate column error. The pending first ALTER is then
                ' discarded with the transaction.
                sql = ("ALTER TABLE HEADING_TABLE_CABLE_INSTALLATION ADD PROJECT_CONTRACT VARCHAR(10) NULL ;")
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' Third heading table; same column and declaration.
                sql = ("ALTER TABLE HEADING_TABLE_INTERCONNECTION ADD PROJECT_CONTRACT VARCHAR(10) NULL ;")
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' HEADING_TABLE_REEL exists only in the project schema, so running this step on a
                ' print file fails here, if it has not already failed on an earlier heading table.
                sql = ("ALTER TABLE HEADING_TABLE_REEL ADD PROJECT_CONTRACT VARCHAR(10) NULL ;")
                ' With HEADING_TABLE_REEL missing, the exception here discards the three ALTERs
                ' already run in this step.
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' Last ALTER of step 2. After it runs, all five additions are pending together.
                sql = ("ALTER TABLE HEADING_TABLE_ROUTE ADD PROJECT_CONTRACT VARCHAR(10) NULL ;")
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' Commit makes the five PROJECT_CONTRACT columns durable together. A later run's
                ' probe then finds the marker and skips this step.
                systemTransaction.Commit()

                ' A second VACUUM, run only when step 2 changed the file. A file that needs both
                ' steps is therefore rewritten twice in one call.
                sql = ("VACUUM;")
                ' VACUUM again follows Commit, since SQLite will not vacuum inside an open
                ' transaction.
                systemCommand.CommandText = sql
                systemCommand.ExecuteNonQuery()

                ' Set only after both the commit and the VACUUM have succeeded.
                Aggiornato = True

            End If

            ' Shown only when step 2 ran its ALTERs.
            If Aggiornato = True Then MsgBox("Cavplus database update to Version 3.1.0.0 ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            ' Reached only when step 2 finished without an exception. On any error, the Catch runs
            ' instead and releases the connection.
            newConnection.Close()


        Catch ex As Exception
            ' Any failure in either step ends up here. The message is shown and the exception
            ' swallowed, so the caller cannot tell a current file from a partly upgraded one.
            ' Disposing a transaction that was not committed rolls its ALTERs back.
            If systemTransaction IsNot Nothing Then systemTransaction.Dispose()
            ' Dispose closes whichever connection the failing step opened. If step 2 was reached,
            ' step 1's connection had already been closed at the step boundary.
            If newConnection IsNot Nothing Then newConnection.Dispose()
            ' Shown after both objects are disposed, so the file is not held open while the box
            ' waits. The text does not say which step failed, but any version box shown earlier
            ' tells the user which steps had already finished.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
        End Try
    End Sub

End Class

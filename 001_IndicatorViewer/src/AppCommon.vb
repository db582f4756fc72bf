' Sets up and versions the application's local SQLite database, and maps its rows onto in-memory
' structures. A new instance puts the database file beside the running executable and builds an
' SQLiteDAO over it with a fixed password. CreateSchema lays down the base tables and stores
' version 1.0 in config. Update1_0To1_1, Update1_1To1_2 and Update1_2To1_3 must then run in that
' order, each adding tables and writing the next version, until the stored value equals
' RequiredDbVer. DBSchemaVer reads the stored version back, and the shared ToRecord copies a
' DataRow into a Denma, Seiseki or Syussoba by field name.
Imports System.IO
Imports System.Reflection
Imports System.Web

Public Class AppCommon

    ''' <summary>
    ''' The six shared strings belong to the type, not to an instance, so every caller sees the same
    ''' values. Nothing in this class assigns them, so they stay Nothing until they are set
    ''' elsewhere.
    ''' </summary>
    Public Shared DefBackT As String
    Public Shared DefBackD As String
    Public Shared DefBackI As String
    Public Shared DefForeN As String
    Public Shared DefForeH2 As String
    Public Shared DefForeH1 As String

    ''' <summary>
    ''' This is the value the last update step writes into config. If a new step is added, this
    ''' constant and that step's UPDATE string must change together.
    ''' </summary>
    Public Const RequiredDbVer = "1.3"

    ''' <summary>
    ''' This is passed to the SQLiteDAO constructor together with the file path in New.
    ''' </summary>
    Private Const DBPass As String = "<DB_PASSWORD>"

    Private _dbFileName As String
    ''' <summary>
    ''' Created once in the constructor. The DAO property can replace it, and CreateSchema, every
    ''' update step and DBSchemaVer use whichever instance is current at call time.
    ''' </summary>
    Private _dao As SQLiteDAO
    ''' <summary>
    ''' These four fields start as empty strings rather than Nothing, so reading a YosoD property
    ''' before it is set returns "".
    ''' </summary>
    Private _YosoDLoginID As String = ""
    Private _YosoDOpenID As String = ""
    Private _YosoDName As String = ""
    Private _YosoDPass As String = ""

    ''' <summary>
    ''' A key/value table whose only row written here is 'version'. The primary key on key allows
    ''' one value per key, so inserting the version row a second time would hit the constraint.
    ''' </summary>
    Const CreateConfigTable As String = "CREATE TABLE config(" &
            " key TEXT," &
            " value TEXT," &
            " CONSTRAINT mark_pkey PRIMARY KEY (key));"

    ''' <summary>
    ''' Seeds version 1.0. Every later update step overwrites this same row with an UPDATE rather
    ''' than inserting a new one.
    ''' </summary>
    Const InsertConfigTable As String = "INSERT INTO config values('version','1.0')"

    ''' <summary>
    ''' Race tables are keyed by date, place and raceNo, and per-horse tables add umaNo. These codes
    ''' are stored as short text, so lookups must use exactly the same strings, including any
    ''' leading zero.
    ''' </summary>
    Const CreateMarkTable As String = "CREATE TABLE mark(" &
            " st TIMESTAMP," &
            " date DATE," &
            " place VARCHAR(2)," &
            " raceNo VARCHAR(2)," &
            " umaNo VARCHAR(2)," &
            " mark TEXT," &
            " CONSTRAINT mark_pkey PRIMARY KEY (date,place,raceNo,umaNo));"

    ''' <summary>
    ''' One row per race, since umaNo is not part of the key.
    ''' </summary>
    Const CreateMemoTable As String = "CREATE TABLE memo(" &
            " st				TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo			VARCHAR(2)," &
            " yoso			TEXT," &
            " kekka			TEXT," &
            " CONSTRAINT memo_pkey PRIMARY KEY (date,place,raceNo));"

    ''' <summary>
    ''' Keyed per horse like mark, with a single text column.
    ''' </summary>
    Const CreateNeraiTable As String = "CREATE TABLE nerai(" &
            " st				TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo			VARCHAR(2)," &
            " umaNo			VARCHAR(2)," &
            " memo			TEXT," &
            " CONSTRAINT nerai_pkey PRIMARY KEY (date,place,raceNo,umaNo));"

    ''' <summary>
    ''' Keyed per horse, with two text columns. It is part of the 1.0 base created by CreateSchema.
    ''' </summary>
    Const CreateKolCommentTable As String = "CREATE TABLE kolComment(" &
            " st				TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo			VARCHAR(2)," &
            " umaNo			VARCHAR(2)," &
            " comment		TEXT," &
            " memo			TEXT," &
            " CONSTRAINT kolComment_pkey PRIMARY KEY (date,place,raceNo,umaNo));"

    ''' <summary>
    ''' Race header with one row per date, place and raceNo. Denma mirrors these columns, and
    ''' ToRecord reads raceNo into its field no and raceName into its field name.
    ''' </summary>
    Const CreateDenmaTable As String = "CREATE TABLE denma(" &
            " st				TIMESTAMP," &
            " provided		TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo			VARCHAR(2)," &
            " kaiji			VARCHAR(2)," &
            " nichiji		VARCHAR(2)," &
            " tsusan		VARCHAR(2)," &
            " jikoku			VARCHAR(5)," &
            " raceName		TEXT," &
            " target			VARCHAR(2)," &
            " kigo			VARCHAR(3)," &
            " jyuryo			VARCHAR(1)," &
            " class			VARCHAR(3)," &
            " distance		VARCHAR(4)," &
            " track			VARCHAR(2)," &
            " kind			VARCHAR(1)," &
            " shogai			VARCHAR(1)," &
            " grade			VARCHAR(1)," &
            " num			VARCHAR(2)," &
            " course			VARCHAR(1)," &
            " idxAvgClsTop	FLOAT," &
            " idxLevel		FLOAT," &
            " idxLevelAvg	FLOAT," &
            " idxPace		FLOAT," &
            " paceCommont	TEXT," &
            " yoso1Time		VARCHAR(6)," &
            " CONSTRAINT denma_pkey PRIMARY KEY (date,place,raceNo));"

    ''' <summary>
    ''' One row per runner in a race. ToRecord fills Syussoba from it, while the structure's array
    ''' fields and numSeiseki have no column here.
    ''' </summary>
    Const CreateSyussobaTable As String = "CREATE TABLE syussoba(" &
            " st				TIMESTAMP," &
            " provided		TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo			VARCHAR(2)," &
            " umaNo			VARCHAR(2)," &
            " wakuNo			VARCHAR(1)," &
            " umaCode		VARCHAR(10)," &
            " umaName		TEXT," &
            " age			VARCHAR(2)," &
            " gender			VARCHAR(1)," &
            " kigo			VARCHAR(2)," &
            " handi			VARCHAR(3)," &
            " difHandi		VARCHAR(4)," &
            " kyakushitsu	TEXT," &
            " blinker		VARCHAR(1)," &
            " isGetIdx		VARCHAR(1)," &
            " rank			VARCHAR(1)," &
            " idxTotal		FLOAT," &
            " idxPrevLast	FLOAT," &
            " idxPrevPace	FLOAT," &
            " PrevRace		TEXT," &
            " idxWeightAvg	FLOAT," &
            " idxMax			FLOAT," &
            " MaxRace		TEXT," &
            " idxPos			FLOAT," &
            " isYasumiAke	VARCHAR(1)," &
            " interval		INTEGER," &
            " IntervalDisp	TEXT," &
            " round			INTEGER," &
            " is1stB			VARCHAR(1)," &
            " is2stB			VARCHAR(1)," &
            " kisyuCode		VARCHAR(5)," &
            " kisyuName		TEXT," &
            " kisyuIdx		FLOAT," &
            " kisyuPosIdx	FLOAT," &
            " isHatukijyo	VARCHAR(1)," &
            " isNorikawari	VARCHAR(1)," &
            " chokyoshiCode	VARCHAR(5)," &
            " chokyoshiName	TEXT," &
            " banushi		TEXT," &
            " seisan			TEXT," &
            " chichi			TEXT," &
            " chichiFuku		INTEGER," &
            " chichiSyusso	INTEGER," &
            " hahaChichi			TEXT," &
            " haHaChichiFuku		INTEGER," &
            " haHaChichiSyusso	INTEGER," &
            " haha			TEXT," &
            " CONSTRAINT denma_pkey PRIMARY KEY (date,place,raceNo,umaNo));"

    ''' <summary>
    ''' Past runs with one row per horse per race. ToRecord fills Seiseki from it: raceNo goes into
    ''' no, and raceName is read under its own name.
    ''' </summary>
    Const CreateSeisekiTable As String = "CREATE TABLE seiseki(" &
            " st			TIMESTAMP," &
            " provided		TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo		VARCHAR(2)," &
            " kaiji			VARCHAR(2)," &
            " nichiji		VARCHAR(2)," &
            " tsusan		VARCHAR(2)," &
            " umaNo			VARCHAR(2)," &
            " umaCode		VARCHAR(10)," &
            " raceName		TEXT," &
            " target		VARCHAR(2)," &
            " kigo			VARCHAR(3)," &
            " class			VARCHAR(3)," &
            " distance		VARCHAR(4)," &
            " kind			VARCHAR(1)," &
            " grade			VARCHAR(1)," &
            " cond			VARCHAR(1)," &
            " handi			VARCHAR(3)," &
            " weight			VARCHAR(3)," &
            " difWeight		VARCHAR(3)," &
            " blinker		VARCHAR(1)," &
            " num			VARCHAR(2)," &
            " pop			VARCHAR(2)," &
            " odds			VARCHAR(4)," &
            " result			VARCHAR(2)," &
            " time			VARCHAR(4)," &
            " pace			VARCHAR(3)," &
            " last			VARCHAR(3)," &
            " kisyuCode		VARCHAR(5)," &
            " kisyuName		TEXT," &
            " conner1		VARCHAR(2)," &
            " conner2		VARCHAR(2)," &
            " conner3		VARCHAR(2)," &
            " conner4		VARCHAR(2)," &
            " interval		INTEGER," &
            " intervalDispS	TEXT," &
            " isYasumiAke	VARCHAR(1)," &
            " isGetIdx		VARCHAR(1)," &
            " idxTime		FLOAT," &
            " idxTimeMark	VARCHAR(2)," &
            " idxPace		FLOAT," &
            " idxPaceMark	VARCHAR(1)," &
            " idxLast		FLOAT," &
            " idxLastMark	VARCHAR(1)," &
            " idxCond		FLOAT," &
            " idxCondPos		FLOAT," &
            " idxCond4Pos	FLOAT," &
            " idxRacePace	FLOAT," &
            " raceLevel		FLOAT," &
            " lastPos		INTEGER," &
            " difTime		INTEGER," &
            " CONSTRAINT seiseki_pkey PRIMARY KEY (date,place,raceNo,umaNo));"

    ''' <summary>
    ''' The index is unique over (umaCode, date), so besides the primary key a horse can hold only
    ''' one seiseki row per day. A second row for the same umaCode and date is rejected even if
    ''' place or raceNo differ.
    ''' </summary>
    Const CreateSeisekiIndex As String = "CREATE UNIQUE INDEX seiseki_uma_idx ON seiseki (umaCode ASC, date DESC)"

    ''' <summary>
    ''' Added by Update1_0To1_1, not by CreateSchema, so a database still at version 1.0 has no
    ''' kekkaRace table.
    ''' </summary>
    Const CreateKekkaRaceTable As String = "CREATE TABLE kekkaRace(" &
            " st				TIMESTAMP," &
            " provided		TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo			VARCHAR(2)," &
            " kaiji			VARCHAR(2)," &
            " nichiji		VARCHAR(2)," &
            " tsusan			VARCHAR(2)," &
            " raceName		TEXT," &
            " target			VARCHAR(2)," &
            " kigo			VARCHAR(3)," &
            " jyuryo			VARCHAR(1)," &
            " class			VARCHAR(3)," &
            " distance		VARCHAR(4)," &
            " kind			VARCHAR(1)," &
            " track			VARCHAR(2)," &
            " grade			VARCHAR(1)," &
            " cond			VARCHAR(1)," &
            " weather		VARCHAR(1)," &
            " rap			TEXT," &
            " idxAvgCls		INTEGER," &
            " idxLevel		FLOAT," &
            " idxCond		FLOAT," &
            " idxRacePace	INTEGER," &
            " idxRaceLast	INTEGER," &
            " idxCondPos		FLOAT," &
            " CONSTRAINT seiseki_pkey PRIMARY KEY (date,place,raceNo));"

    ''' <summary>
    ''' Also added by Update1_0To1_1, with one row per horse per race.
    ''' </summary>
    Const CreateKekkaUmaTable As String = "CREATE TABLE kekkaUma(" &
            " st				TIMESTAMP," &
            " provided		TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo			VARCHAR(2)," &
            " umaNo			VARCHAR(2)," &
            " wakuNo			VARCHAR(1)," &
            " result			VARCHAR(2)," &
            " resultNyusen	VARCHAR(2)," &
            " umaCode		VARCHAR(10)," &
            " umaName		TEXT," &
            " handi			VARCHAR(3)," &
            " sex			VARCHAR(1)," &
            " age			VARCHAR(2)," &
            " kisyuCode		VARCHAR(5)," &
            " kisyuName		TEXT," &
            " chokyoshiCode	VARCHAR(5)," &
            " chokyoshiName	TEXT," &
            " weight			VARCHAR(3)," &
            " difWeight		VARCHAR(3)," &
            " conner1		VARCHAR(2)," &
            " conner2		VARCHAR(2)," &
            " conner3		VARCHAR(2)," &
            " conner4		VARCHAR(2)," &
            " last			VARCHAR(3)," &
            " time			VARCHAR(4)," &
            " chakusa		VARCHAR(5)," &
            " pop			VARCHAR(2)," &
            " odds			VARCHAR(4)," &
            " hyoka			VARCHAR(1)," &
            " idxTime		FLOAT," &
            " idxPace		FLOAT," &
            " idxLast		FLOAT," &
            " CONSTRAINT seiseki_pkey PRIMARY KEY (date,place,raceNo,umaNo));"

    ''' <summary>
    ''' Added by Update1_1To1_2. Because seqNo is part of the key, one horse in one race can have
    ''' several rows, told apart by their one-character seqNo.
    ''' </summary>
    Const CreateKolChokyoTable As String = "CREATE TABLE kolChokyo(" &
            " st			TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo		VARCHAR(2)," &
            " umaNo			VARCHAR(2)," &
            " seqNo			VARCHAR(1)," &
            " flg			VARCHAR(1)," &
            " kijyo			VARCHAR(8)," &
            " hiduke		VARCHAR(8)," &
            " basho 		VARCHAR(6)," &
            " course		VARCHAR(2)," &
            " baba  		VARCHAR(2)," &
            " T8F			VARCHAR(6)," &
            " T7F			VARCHAR(6)," &
            " T6F			VARCHAR(6)," &
            " T5F			VARCHAR(6)," &
            " T4F			VARCHAR(6)," &
            " T3F			VARCHAR(6)," &
            " T1F			VARCHAR(6)," &
            " ichi			VARCHAR(1)," &
            " ashiiro		VARCHAR(6)," &
            " yajirushi		VARCHAR(1)," &
            " reigai		VARCHAR(40)," &
            " awase 		VARCHAR(86)," &
            " CONSTRAINT kolChokyo_pkey PRIMARY KEY (date,place,raceNo,umaNo,seqNo));"

    ''' <summary>
    ''' Added by Update1_1To1_2, with one row per horse in a race.
    ''' </summary>
    Const CreateKolOddsTable As String = "CREATE TABLE kolOdds(" &
            " st			TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo		VARCHAR(2)," &
            " umaNo			VARCHAR(2)," &
            " tan			VARCHAR(5)," &
            " umaren		VARCHAR(1836)," &
            " CONSTRAINT kolOdds_pkey PRIMARY KEY (date,place,raceNo,umaNo));"

    ''' <summary>
    ''' Added by Update1_2To1_3, with one row per race.
    ''' </summary>
    Const CreateJishindoTable As String = "CREATE TABLE jishindo(" &
            " st				TIMESTAMP," &
            " date			DATE," &
            " place			VARCHAR(2)," &
            " raceNo			VARCHAR(2)," &
            " jishindo		VARCHAR(1)," &
            " CONSTRAINT memo_pkey PRIMARY KEY (date,place,raceNo));"


    Public Property DAO As SQLiteDAO
        Get
            Return _dao
        End Get
        Set(ByVal value As SQLiteDAO)
            _dao = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this only changes the stored string. The DAO built in the constructor keeps its
    ''' original path, so changing the name alone does not redirect any database call.
    ''' </summary>
    Public Property DBFileName As String
        Get
            Return _dbFileName
        End Get
        Set(ByVal value As String)
            _dbFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the connection, reads the value column of the 'version' row, and closes the connection
    ''' again, so every read costs a connect. A database built by CreateSchema and taken through all
    ''' three updates returns "1.3".
    ''' </summary>
    Public ReadOnly Property DBSchemaVer As String
        Get
            Dim dr As SQLite.SQLiteDataReader = Nothing

            _dao.ConnectDB()

            dr = _dao.ExecuteReader("SELECT value from config WHERE key = 'version'")

            ' The value is converted with ToString, so the version comes back as text such as
            ' "1.2", comparable as a string with RequiredDbVer.
            Dim rtnStr = dr.Item("value").ToString

            _dao.CloseDB()

            Return rtnStr
        End Get
    End Property

    Public Property YosoDLoginId As String
        Get
            Return _YosoDLoginID
        End Get
        Set(ByVal value As String)
            _YosoDLoginID = value
        End Set
    End Property
    Public Property YosoDOpenId As String
        Get
            Return _YosoDOpenID
        End Get
        Set(ByVal value As String)
            _YosoDOpenID = value
        End Set
    End Property
    Public Property YosoDName As String
        Get
            Return _YosoDName
        End Get
        Set(ByVal value As String)
            _YosoDName = value
        End Set
    End Property
    Public Property YosoDPass As String
        Get
            Return _YosoDPass
        End Get
        Set(ByVal value As String)
            _YosoDPass = value
        End Set
    End Property

    Public Sub New()
        ' Location is the full path of the loaded assembly file. GetDirectoryName strips the file
        ' name and leaves its folder.
        Dim exeDirectoryPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

        ' For example, with the executable in folder X and DBName set to "a.db", the database path
        ' becomes X\a.db.
        _dbFileName = Path.Combine(exeDirectoryPath, My.Settings.DBName)
        _dao = New SQLiteDAO(_dbFileName, DBPass)
    End Sub

    ''' <summary>
    ''' Builds the 1.0 schema: config with its version row, the base tables, then the seiseki index,
    ''' all handed to ExecuteNonQuerys as one list in this order. Any exception raised while they
    ''' run is caught and reported only as False, with no detail.
    ''' </summary>
    Public Function CreateSchema() As Boolean

        Try

            Dim sqls As New ArrayList

            sqls.Add(CreateConfigTable)
            sqls.Add(InsertConfigTable)
            sqls.Add(CreateMarkTable)
            sqls.Add(CreateMemoTable)
            sqls.Add(CreateNeraiTable)
            sqls.Add(CreateKolCommentTable)
            sqls.Add(CreateDenmaTable)
            sqls.Add(CreateSyussobaTable)
            sqls.Add(CreateSeisekiTable)
            ' The index is added after CreateSeisekiTable because it needs the seiseki table to
            ' exist.
            sqls.Add(CreateSeisekiIndex)

            _dao.ExecuteNonQuerys(sqls)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Moves version 1.0 to 1.1 by adding kekkaRace and kekkaUma, then rewriting the version. It
    ''' reads no version itself, so deciding when to call it is left to the caller.
    ''' </summary>
    Public Function Update1_0To1_1() As Boolean

        Try

            Dim sqls As New ArrayList

            sqls.Add(CreateKekkaRaceTable)
            sqls.Add(CreateKekkaUmaTable)
            ' The version UPDATE is last in the list, after the CREATE statements it records.
            sqls.Add("UPDATE config set value = '1.1' WHERE key = 'version'")

            _dao.ExecuteNonQuerys(sqls)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Moves 1.1 to 1.2 by adding kolChokyo and kolOdds. It follows the same pattern: version
    ''' update last, and False on any exception.
    ''' </summary>
    Public Function Update1_1To1_2() As Boolean

        Try

            Dim sqls As New ArrayList

            sqls.Add(CreateKolChokyoTable)
            sqls.Add(CreateKolOddsTable)
            sqls.Add("UPDATE config set value = '1.2' WHERE key = 'version'")

            _dao.ExecuteNonQuerys(sqls)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Moves 1.2 to 1.3 by adding jishindo. After it succeeds, the stored version equals
    ''' RequiredDbVer.
    ''' </summary>
    Public Function Update1_2To1_3() As Boolean

        Try

            Dim sqls As New ArrayList

            sqls.Add(CreateJishindoTable)
            sqls.Add("UPDATE config set value = '1.3' WHERE key = 'version'")

            _dao.ExecuteNonQuerys(sqls)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills a Denma, Seiseki or Syussoba from a row of its table: each field takes the column of
    ''' its name, "no" takes raceNo and "name" raceName. A NULL or missing column leaves the field
    ''' as it is.
    ''' </summary>
    Public Shared Function ToRecord(Of T As Structure)(ByVal row As DataRow) As T
        ' Holding the new T in a ValueType variable boxes it once, so each FieldInfo.SetValue
        ' below writes into that same boxed copy. Calling SetValue on a plain T variable would box
        ' a fresh copy on every call, and the writes would be lost. The CType at the end unboxes
        ' the filled result.
        Dim record As ValueType = New T
        ' GetFields with no arguments returns the public fields, which covers every field of the
        ' three structures here.
        For Each field As FieldInfo In GetType(T).GetFields()
            Dim column As String = field.Name
            If column = "no" Then column = "raceNo"
            If column = "name" Then column = "raceName"
            ' The Contains check comes before indexing the row, because reading a column the table
            ' lacks would throw.
            If row.Table.Columns.Contains(column) AndAlso Not IsDBNull(row(column)) Then
                ' ChangeType converts the stored value to the field's type. For example, a text
                ' num of "16" becomes Integer 16 in Denma.num. A value that cannot convert, such
                ' as non-numeric text going into an Integer field, throws and ends the whole call.
                field.SetValue(record, Convert.ChangeType(row(column), field.FieldType))
            End If
        Next
        Return CType(record, T)
    End Function

    '出馬表データ
    Public Structure Denma
        Public st As DateTime                   '作成日時
        Public provided As DateTime             '取得日時
        Public [date] As DateTime               '開催日(年月日)
        Public place As String                  '場所
        Public no As String                     'レースNo
        Public kaiji As String                  '開催回
        Public nichiji As String                '日次
        Public tsusan As String                 '通算日数
        Public jikoku As String                 '発走時刻
        Public name As String                   'レース名
        Public target As String                 '対象
        Public kigo As String                   '記号
        Public jyuryo As String                 '重量
        Public [class] As String                '条件
        Public distance As String               '距離
        Public track As String                  '芝・ダート
        Public kind As String                   '種別
        Public shogai As String                 '障害･未確定戦
        Public grade As String                  '格
        ''' <summary>
        ''' This is an Integer while the denma column is text, so ToRecord converts it on read.
        ''' Seiseki.num, by contrast, stays a String.
        ''' </summary>
        Public num As Integer                   '頭数
        Public course As String                 'コース
        Public idxAvgClsTop As Double           '優秀馬平均前レースクラス
        Public idxLevel As Double               'レースレベル（前レース）
        Public idxLevelAvg As Double            'レースレベル（前6レース平均）
        Public idxPace As Double                'レースペース
        Public paceCommont As String            'コメント
        Public yoso1Time As String              '予想１走
    End Structure
    'end 出馬表データ


    '馬３走データ
    Public Structure Seiseki
        Public st As DateTime                   '作成日時
        Public provided As DateTime             '取得日時
        Public [date] As DateTime               '開催日(年月日)
        Public place As String                  '場所
        Public no As String                     'レースNo
        Public kaiji As String                  '開催回
        Public nichiji As String                '日次
        Public tsusan As String                 '通算日数
        Public umaNo As String                  '馬No
        Public umaCode As String                '馬CD
        Public raceName As String               'レース名
        Public target As String                 '対象
        Public kigo As String                   '記号
        Public [class] As String                '条件
        Public distance As String               '距離
        Public kind As String                   '種別
        Public grade As String                  '格
        Public cond As String                   '馬場状態
        Public handi As String                  '負担重量
        Public weight As String                 '馬体重
        Public difWeight As String              '増減
        Public blinker As String                'ブリンカー(B)
        Public num As String                    '頭数
        Public pop As String                    '人気
        Public odds As String                   'オッズ
        Public result As String                 '成績
        Public time As String                   '(タイム)
        Public pace As String                   'レースペース
        Public last As String                   '後３Ｆ
        Public kisyuCode As String              '騎手CD
        Public kisyuName As String              '騎手名称
        Public conner1 As String                'コーナー１
        Public conner2 As String                'コーナー２
        Public conner3 As String                'コーナー３
        Public conner4 As String                'コーナー４
        Public interval As Integer              '間隔（デフォルトに対する日数）
        Public intervalDispS As String          '間隔表示
        Public isYasumiAke As String            '休み明け(連闘)
        Public isGetIdx As String               '採用フラグ
        Public idxTime As Double                'タイム指数
        Public idxTimeMark As String            'タイム水準評価
        Public idxPace As Double                'ペース指数
        Public idxPaceMark As String            'ペース水準評価
        Public idxLast As Double                '後3F指数
        Public idxLastMark As String            '後3F水準評価
        Public idxCond As Double                'レース指数
        Public idxCondPos As Double             'レース指数-順位による補正値
        Public idxCond4Pos As Double            'レース指数(1-4位以外)
        Public idxRacePace As Double            'レースペース
        Public raceLevel As Double              'そのレースを構成する出走馬のレース指数の平均値
        Public lastPos As Integer               '獲得賞金による着順補正値
        Public difTime As Integer               '走破時間差による独自補正値
    End Structure
    '馬３走データ End

    '出走馬データ
    Public Structure Syussoba
        Public st As DateTime                   '作成日時
        Public provided As DateTime             '取得日時
        Public [date] As DateTime               '開催日(年月日)
        Public place As String                  '場所
        Public no As String                     'レースNo
        Public umaNo As String                  '馬番
        Public wakuNo As String                 '枠番
        Public umaCode As String                '馬CD
        Public umaName As String                '馬名
        Public age As String                    '年齢
        Public gender As String                 '性別
        Public kigo As String                   '記号
        Public handi As String                  '負担重量
        Public difHandi As String               '斤量差
        Public kyakushitsu As String            '脚質
        Public blinker As String                'ブリンカー(B)
        Public isGetIdx As String               '採用フラグ
        Public rank As String                   '脚質ランク
        Public idxTotal As Double               '馬指数（３走＋テン乗り等）
        Public idxPrevLast As Double            '馬指数（前走実績）
        Public idxPrevPace As Double            '馬指数（前走ペース－上がり）
        Public PrevRace As String               '根拠前走
        Public idxWeightAvg As Double           '馬指数（負担重量平均）
        Public idxMax As Double                 '馬指数(最大値)
        Public MaxRace As String                '根拠走
        Public idxPos As Double                 '馬指数（位置取り）
        Public isYasumiAke As String            '休み明け（連闘）
        Public interval As Integer              '間隔（デフォルトに対する日数）
        Public IntervalDisp As String           '間隔表示
        Public round As Integer                 '続戦数
        Public is1stB As String                 '前走ブリンカー装着
        Public is2stB As String                 '２走前ブリンカー装着
        Public kisyuCode As String              '騎手略称
        Public kisyuName As String              '騎手名称
        Public kisyuIdx As Double               '騎手指数
        Public kisyuPosIdx As Double            '騎手指数(位置取り)
        Public isHatukijyo As String            '初騎乗
        Public isNorikawari As String           '乗り替わり
        Public chokyoshiCode As String          '調教師コード
        Public chokyoshiName As String          '調教師名
        Public banushi As String                '馬主名
        Public seisan As String                 '生産牧場
        Public chichi As String                 '父
        Public chichiFuku As Integer            '父複勝率
        Public chichiSyusso As Integer           '父産駒出走数
        Public hahaChichi As String             '母父
        Public haHaChichiFuku As Integer        '母父複勝率
        Public haHaChichiSyusso As Integer       '母父産駒出走数
        Public haha As String                   '母
        ''' <summary>
        ''' No table column has this name or the names of the sum arrays below. ToRecord therefore
        ''' leaves them Nothing, and they must be allocated before any element is used.
        ''' </summary>
        Public seiseki() As Seiseki             'レース成績(１走、２走、３走)
        Public numSeiseki As Integer            'レース成績の出現数
        Public sumSamePlace() As Integer        '同一開催場所の出走回数
        Public sumDefPlace() As Integer         '異なる開催場所の出走回数
        Public sumOmo() As Integer              '芝、ダの出走回数
        Public sumDistance() As Integer         '距離顕著区分別の出走回数
    End Structure
    '出走馬データ End


End Class

-- NewsEdit's database (NewsEdit.sdf): the tables and columns that the program reads and writes.
CREATE TABLE news (
    newsId INTEGER PRIMARY KEY,
    titleMain TEXT, titleSub TEXT, newsContent TEXT,
    createTime TEXT, updateTime TEXT, writerNote TEXT, postDate TEXT,
    versionMain INTEGER, versionSub INTEGER, wordCount INTEGER, imgCount INTEGER,
    uploadTime TEXT, uploadState INTEGER, DeleteTime TEXT
);
CREATE TABLE newsImage (
    imgId TEXT PRIMARY KEY, newsId INTEGER,
    imgTitle TEXT, imgDesc TEXT, imgNote TEXT,
    imgCreateTime TEXT, imgUpdateTime TEXT, imgDeleteTime TEXT
);
CREATE TABLE newsAttach (
    attId TEXT PRIMARY KEY, newsId INTEGER,
    attName TEXT, attNote TEXT, attCreateTime TEXT, attUpdateTime TEXT, attDeleteTime TEXT, attDesc TEXT
);
CREATE TABLE ImageIPTC (
    imgId TEXT, newsId INTEGER,
    Headline TEXT, Caption TEXT, Category TEXT, Author TEXT, Byline TEXT, ObjectName TEXT,
    CaptionWriter TEXT, DateCreated TEXT, CopyrightNotice TEXT, CountryName TEXT, City TEXT,
    OriginatingProgram TEXT, BylineTitle TEXT, Source TEXT, CopyrightFlag TEXT, Credit TEXT,
    JPEGQuality INTEGER, Keywords TEXT,
    PRIMARY KEY (imgId, newsId)
);
CREATE TABLE userInfo (
    staffNo TEXT PRIMARY KEY, staffName TEXT, savePath TEXT, machineNo TEXT, fontSize INTEGER, unitCode TEXT
);
-- IPTC subject codes: main XX000000, property XXPPP000, sub XXPPPSSS.
CREATE TABLE IPTCCategory (
    CateNo TEXT PRIMARY KEY, CateName TEXT
);
INSERT INTO IPTCCategory (CateNo, CateName) VALUES
    ('01000000', '藝術、文化與娛樂'),
    ('01005000', '電影'),
    ('01005001', '影展'),
    ('01011000', '音樂'),
    ('01011001', '古典音樂'),
    ('01011002', '流行音樂'),
    ('04000000', '經濟、商業與金融'),
    ('04003000', '電腦與資訊科技'),
    ('04003001', '硬體'),
    ('04003002', '網路'),
    ('04003005', '軟體'),
    ('15000000', '體育'),
    ('15007000', '棒球'),
    ('15007001', '職業棒球');

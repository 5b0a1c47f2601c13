-- lang.db: the languages, the tree of text units (top level under parent 0) and each unit's text
-- per language. The build turns this file into lang.db beside the program (lang.targets).
CREATE TABLE langs (lang_id INTEGER PRIMARY KEY, lang_name TEXT, lang_short_name TEXT, lang_desc TEXT);
CREATE TABLE units (unit_id INTEGER PRIMARY KEY, unit_name TEXT NOT NULL, parent_unit_id INTEGER NOT NULL);
CREATE TABLE dicts (lang_id INTEGER NOT NULL, unit_id INTEGER NOT NULL, dict_text TEXT, PRIMARY KEY (lang_id, unit_id));

INSERT INTO langs VALUES (0, 'English', 'en', 'English');
INSERT INTO langs VALUES (1, 'Chinese', 'zh', '中文');

-- commons
INSERT INTO units VALUES (1, 'COMMONS', 0);
INSERT INTO units VALUES (2, 'YES', 1);
INSERT INTO units VALUES (3, 'NO', 1);
INSERT INTO units VALUES (4, 'CONFIRM', 1);
INSERT INTO units VALUES (5, 'CANCEL', 1);
INSERT INTO dicts VALUES (0, 2, 'Yes'), (1, 2, '是');
INSERT INTO dicts VALUES (0, 3, 'No'), (1, 3, '否');
INSERT INTO dicts VALUES (0, 4, 'OK'), (1, 4, '确定');
INSERT INTO dicts VALUES (0, 5, 'Cancel'), (1, 5, '取消');

-- msgs
INSERT INTO units VALUES (10, 'MSGS', 0);
INSERT INTO units VALUES (11, '00039', 10);
INSERT INTO units VALUES (12, '00044', 10);
INSERT INTO dicts VALUES (0, 11, 'No start file beside the program: put UWVMSCONTROLS or NETWORKMAIN there.'), (1, 11, '程序旁没有启动文件：请放置 UWVMSCONTROLS 或 NETWORKMAIN。');
INSERT INTO dicts VALUES (0, 12, 'This copy of #x# has been altered and will close.'), (1, 12, '#x# 已被修改，程序将关闭。');

-- sysnetwork\GPS\CtlGPSInfo
INSERT INTO units VALUES (20, 'SYSNETWORK', 0);
INSERT INTO units VALUES (21, 'GPS', 20);
INSERT INTO units VALUES (22, 'CTLGPSINFO', 21);
INSERT INTO units VALUES (23, 'CTXTNS', 22);
INSERT INTO units VALUES (24, 'CTXTSATS', 22);
INSERT INTO units VALUES (25, 'CDTSYSTEM', 22);
INSERT INTO units VALUES (26, 'CDTNS', 22);
INSERT INTO units VALUES (27, 'CCBOCOORDINATE', 22);
INSERT INTO units VALUES (28, 'CTXTLATITUDE', 22);
INSERT INTO units VALUES (29, 'CTXTLONGITUDE', 22);
INSERT INTO units VALUES (30, 'CTXTALTITUDE', 22);
INSERT INTO dicts VALUES (0, 23, 'System'), (1, 23, '系统');
INSERT INTO dicts VALUES (0, 24, 'Satellites'), (1, 24, '可见卫星');
INSERT INTO dicts VALUES (0, 25, 'System time'), (1, 25, '系统时间');
INSERT INTO dicts VALUES (0, 26, 'GPS time'), (1, 26, 'GPS时间');
INSERT INTO dicts VALUES (0, 27, 'Coordinates'), (1, 27, '坐标标准');
INSERT INTO dicts VALUES (0, 28, 'Latitude'), (1, 28, '纬度');
INSERT INTO dicts VALUES (0, 29, 'Longitude'), (1, 29, '经度');
INSERT INTO dicts VALUES (0, 30, 'Altitude'), (1, 30, '海拔');

-- uwvmscontrols\Frmuwvmscontrols\FrmGPS
INSERT INTO units VALUES (40, 'UWVMSCONTROLS', 0);
INSERT INTO units VALUES (41, 'FRMUWVMSCONTROLS', 40);
INSERT INTO units VALUES (42, 'FRMGPS', 41);
INSERT INTO units VALUES (43, 'CCBOPORTS', 42);
INSERT INTO units VALUES (44, 'BTNSTART', 42);
INSERT INTO units VALUES (45, 'BTNSTOP', 42);
INSERT INTO dicts VALUES (0, 43, 'Port'), (1, 43, '端口');
INSERT INTO dicts VALUES (0, 44, 'Start'), (1, 44, '开启');
INSERT INTO dicts VALUES (0, 45, 'Stop'), (1, 45, '结束');

-- uwvmscontrols\FrmAid
INSERT INTO units VALUES (50, 'FRMAID', 40);
INSERT INTO units VALUES (51, 'TABDEBUG', 50);
INSERT INTO units VALUES (52, 'TPRESPONSE', 51);
INSERT INTO units VALUES (53, 'TPDEBUG', 51);
INSERT INTO units VALUES (54, 'CCBOIPSELECT', 50);
INSERT INTO units VALUES (55, 'CCBOLANG', 50);
INSERT INTO units VALUES (56, 'BTNIPSELECT', 50);
INSERT INTO units VALUES (57, 'CONNECT', 56);
INSERT INTO units VALUES (58, 'DISCONNECT', 56);
INSERT INTO units VALUES (59, 'CDGVRESPONSE', 50);
INSERT INTO units VALUES (60, 'COLRESPONSETIME', 59);
INSERT INTO units VALUES (61, 'COLRESPONSEIP', 59);
INSERT INTO units VALUES (62, 'COLRESPONSEMAC', 59);
INSERT INTO units VALUES (63, 'COLRESPONSEMSG', 59);
INSERT INTO dicts VALUES (0, 52, 'Responses'), (1, 52, '响应信息');
INSERT INTO dicts VALUES (0, 53, 'Debug'), (1, 53, '调试');
INSERT INTO dicts VALUES (0, 54, 'Local IP'), (1, 54, '当前选择');
INSERT INTO dicts VALUES (0, 55, 'Language'), (1, 55, '语言');
INSERT INTO dicts VALUES (0, 57, 'Connect'), (1, 57, '选择');
INSERT INTO dicts VALUES (0, 58, 'Disconnect'), (1, 58, '断开');
INSERT INTO dicts VALUES (0, 60, 'Time'), (1, 60, '时间');
INSERT INTO dicts VALUES (0, 61, 'IP'), (1, 61, 'IP');
INSERT INTO dicts VALUES (0, 62, 'MAC'), (1, 62, 'MAC');
INSERT INTO dicts VALUES (0, 63, 'Message'), (1, 63, '消息');

-- The site's database schema and first rows: SQLite standing in for the Access (Jet) database (create with: sqlite3 lanvevan.db < schema.sql).

-- ===================================================================== settings

-- One row: the administrator's login and the site settings (Design.aspx, Index.aspx, Show.aspx,
-- admin/skyLogin.aspx). Design.aspx copies every column into a String, so none may be NULL.
-- SHave: one "0"/"1" per SkyMainFunc row, in FID order, joined with "|".
CREATE TABLE SkyAdmin (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SchoolName TEXT COLLATE NOCASE DEFAULT '',
  UserName TEXT COLLATE NOCASE DEFAULT '',
  UserPwd TEXT COLLATE NOCASE DEFAULT '',
  SPage INTEGER DEFAULT 10,
  Stel TEXT COLLATE NOCASE DEFAULT '',
  SEmail TEXT COLLATE NOCASE DEFAULT '',
  SPwd TEXT COLLATE NOCASE DEFAULT '',
  SSmtp TEXT COLLATE NOCASE DEFAULT '',
  SJishu TEXT COLLATE NOCASE DEFAULT '',
  SBanquan TEXT COLLATE NOCASE DEFAULT '',
  SgStudent REAL DEFAULT 60,
  SgTeacher REAL DEFAULT 40,
  SLic TEXT COLLATE NOCASE DEFAULT '',
  Sreg INTEGER DEFAULT 0,
  SHave TEXT COLLATE NOCASE DEFAULT ''
);

-- The feature switches listed by Design.aspx (CheckBoxList: Finfo / FID).
CREATE TABLE SkyMainFunc (
  FID INTEGER PRIMARY KEY,
  Finfo TEXT COLLATE NOCASE
);

-- Banner and footer settings (Admin_TopEdit.aspx only updates, so the row must exist).
CREATE TABLE SkyTop (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyLogo TEXT COLLATE NOCASE,
  SkyURL TEXT COLLATE NOCASE,
  SkyAdminName TEXT COLLATE NOCASE,
  SkyInfo TEXT COLLATE NOCASE,
  SkyHelp TEXT COLLATE NOCASE
);

-- Navigation menu (Admin_Menu.aspx). PiD: 0 for a group, else the group's ID. NUrl '#' for a group.
-- Np: the user types that see the entry, as digits (1 student, 2 teacher, 3 administrator),
-- so a menu filters with  Np Like '%<type>%'. NpAdmin: the administrator roles that see it
-- (1 信息管理员, 2 系统管理员, 3 超级管理员, as SkyInitUserAdminType), '' when no administrator does.
-- IsE: 1 = a group shown open (the dTree flag DocumentLeft.aspx.vb reads).
CREATE TABLE SkyMenu (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  PiD INTEGER DEFAULT 0,
  NName TEXT COLLATE NOCASE,
  NtoolTip TEXT COLLATE NOCASE,
  NUrl TEXT COLLATE NOCASE,
  NTarget TEXT COLLATE NOCASE,
  ShowID INTEGER DEFAULT 0,
  Np TEXT COLLATE NOCASE,
  NpAdmin TEXT COLLATE NOCASE,
  IsE INTEGER DEFAULT 0
);

-- Excel column titles: TEName and TCName are "_"-joined lists, English column names and their
-- Chinese titles at the same positions (SkyECTName; excel_score / excel_student).
CREATE TABLE SkyCETName (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  TName TEXT COLLATE NOCASE,
  TEName TEXT COLLATE NOCASE,
  TCName TEXT COLLATE NOCASE
);

CREATE TABLE SkyLoginLog (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  UserID TEXT COLLATE NOCASE,
  UserName TEXT COLLATE NOCASE,
  UserType INTEGER,
  SkyTime TEXT COLLATE NOCASE DEFAULT (datetime('now','localtime')),
  SkyIP TEXT COLLATE NOCASE
);

CREATE TABLE SkyOprLog (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  UserID TEXT COLLATE NOCASE,
  UserName TEXT COLLATE NOCASE,
  UserType INTEGER,
  SkyTime TEXT COLLATE NOCASE DEFAULT (datetime('now','localtime')),
  SkyIp TEXT COLLATE NOCASE,
  OprTitle TEXT COLLATE NOCASE,
  OprInfo TEXT COLLATE NOCASE
);

CREATE TABLE SkyNews (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyName TEXT COLLATE NOCASE,
  SkyInfo TEXT COLLATE NOCASE,
  SkyUser TEXT COLLATE NOCASE,
  SkyIP TEXT COLLATE NOCASE,
  SkyNote TEXT COLLATE NOCASE,
  SkyTime TEXT COLLATE NOCASE DEFAULT (datetime('now','localtime')),
  Flux INTEGER DEFAULT 0
);

-- Internal messages. SkyFromT / SkyToT: user type of sender / receiver.
CREATE TABLE SkyEmail (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyName TEXT COLLATE NOCASE,
  SkyInfo TEXT COLLATE NOCASE,
  SkyFromT INTEGER,
  SkyFrom TEXT COLLATE NOCASE,
  SkyToT INTEGER,
  SkyTo TEXT COLLATE NOCASE,
  SkyIP TEXT COLLATE NOCASE,
  SkyTime TEXT COLLATE NOCASE DEFAULT (datetime('now','localtime')),
  SkyRead INTEGER DEFAULT 0
);

-- ===================================================================== school structure

-- ID is typed in by the administrator (Admin_Term.aspx), not autonumbered.
CREATE TABLE SkyTerm (
  ID INTEGER PRIMARY KEY,
  SkyTerm TEXT COLLATE NOCASE,
  ShowID INTEGER,
  SkyMain INTEGER DEFAULT 0,
  SkyDate TEXT COLLATE NOCASE
);

CREATE TABLE SkyDepartMent (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyDepart TEXT COLLATE NOCASE,
  SkyDID TEXT COLLATE NOCASE,
  ShowID INTEGER
);

-- SkyDepart holds the department name, SkyDID its code. SkyAutoNum: students created by
-- StudentAuto.aspx (0 = not used yet; read with CInt, so never NULL).
CREATE TABLE SkyClass (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyCName TEXT COLLATE NOCASE,
  SkyCID TEXT COLLATE NOCASE,
  SkyDepart TEXT COLLATE NOCASE,
  SkyDID TEXT COLLATE NOCASE,
  SkyAutoNum INTEGER DEFAULT 0
);

CREATE TABLE SkyRoom (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  RoomName TEXT COLLATE NOCASE,
  ShowID INTEGER DEFAULT 0
);

CREATE TABLE SkyCourseType (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  CourseTypeID TEXT COLLATE NOCASE,
  CourseTypeName TEXT COLLATE NOCASE,
  CourseTypeInfo TEXT COLLATE NOCASE,
  ShowID INTEGER,
  IP TEXT COLLATE NOCASE,
  UpdateTime TEXT COLLATE NOCASE DEFAULT (datetime('now','localtime'))
);

-- A course offering. SkyTerm: the SkyTerm.ID as text. UserID/UserName: the teacher.
-- SkyCT: "slot!course no!course name!teacher!room@..." or "0". SkyCType 0-2, SkyCWeek 0-1.
-- CourseTypeID: no page writes it; TeacherSingleAnalysis falls back to '1001'.
CREATE TABLE SkyCourse (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyCID TEXT COLLATE NOCASE,
  SkyCName TEXT COLLATE NOCASE,
  SkyCNote TEXT COLLATE NOCASE,
  UserID TEXT COLLATE NOCASE,
  UserName TEXT COLLATE NOCASE,
  SkyTerm TEXT COLLATE NOCASE,
  SkyDID TEXT COLLATE NOCASE,
  SkyClass TEXT COLLATE NOCASE,
  SkyRoom TEXT COLLATE NOCASE,
  SkyCT TEXT COLLATE NOCASE,
  SkyCHow INTEGER,
  SkyCType INTEGER DEFAULT 0,
  SkyCWeek INTEGER DEFAULT 0,
  SkyCSDate TEXT COLLATE NOCASE,
  SkyCEDate TEXT COLLATE NOCASE,
  CourseTypeID TEXT COLLATE NOCASE DEFAULT '1001'
);

-- SkyDepart: department code. SkyClass: class code (students), major name (teachers).
CREATE TABLE SkyStudent (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  UserID TEXT COLLATE NOCASE,
  UserPwd TEXT COLLATE NOCASE,
  UserName TEXT COLLATE NOCASE,
  UserInd TEXT COLLATE NOCASE,
  SkyDepart TEXT COLLATE NOCASE,
  SkyClass TEXT COLLATE NOCASE,
  UserXZ TEXT COLLATE NOCASE,
  UserCS TEXT COLLATE NOCASE,
  UserMZ TEXT COLLATE NOCASE,
  UserIn TEXT COLLATE NOCASE,
  UserSex TEXT COLLATE NOCASE,
  UserAge TEXT COLLATE NOCASE,
  UserTel TEXT COLLATE NOCASE,
  UserEmail TEXT COLLATE NOCASE,
  WorkDw TEXT COLLATE NOCASE,
  WorkZw TEXT COLLATE NOCASE,
  WorkAddr TEXT COLLATE NOCASE,
  WorkTel TEXT COLLATE NOCASE,
  FamilyAddr TEXT COLLATE NOCASE,
  FamilyTel TEXT COLLATE NOCASE,
  UserZZMM TEXT COLLATE NOCASE,
  UserPic TEXT COLLATE NOCASE,
  WorkPost TEXT COLLATE NOCASE,
  SkyIP TEXT COLLATE NOCASE
);

-- SkyAutoNum: the teacher's course sequence (Admin_CourseInfo reads it with CInt).
CREATE TABLE SkyTeacher (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  UserID TEXT COLLATE NOCASE,
  UserPwd TEXT COLLATE NOCASE,
  UserName TEXT COLLATE NOCASE,
  UserInd TEXT COLLATE NOCASE,
  SkyDepart TEXT COLLATE NOCASE,
  SkyClass TEXT COLLATE NOCASE,
  UserXZ TEXT COLLATE NOCASE,
  UserCS TEXT COLLATE NOCASE,
  UserMZ TEXT COLLATE NOCASE,
  UserIn TEXT COLLATE NOCASE,
  UserSex TEXT COLLATE NOCASE,
  UserAge TEXT COLLATE NOCASE,
  UserTel TEXT COLLATE NOCASE,
  UserEmail TEXT COLLATE NOCASE,
  WorkDw TEXT COLLATE NOCASE,
  WorkZw TEXT COLLATE NOCASE,
  WorkAddr TEXT COLLATE NOCASE,
  WorkTel TEXT COLLATE NOCASE,
  FamilyAddr TEXT COLLATE NOCASE,
  FamilyTel TEXT COLLATE NOCASE,
  UserZZMM TEXT COLLATE NOCASE,
  UserPic TEXT COLLATE NOCASE,
  WorkPost TEXT COLLATE NOCASE,
  SkyIP TEXT COLLATE NOCASE,
  SkyAutoNum INTEGER DEFAULT 0
);

-- ===================================================================== scores

-- One row per student and course; the score parts are filled in later (0 until then).
-- SkyAuto: 1 once the scores were entered.
CREATE TABLE SkyScore (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyCID TEXT COLLATE NOCASE,
  SkyCName TEXT COLLATE NOCASE,
  SkyTerm TEXT COLLATE NOCASE,
  SkyDID TEXT COLLATE NOCASE,
  SkyClass TEXT COLLATE NOCASE,
  UserID TEXT COLLATE NOCASE,
  UserName TEXT COLLATE NOCASE,
  ScorePs REAL DEFAULT 0,
  ScoreZy REAL DEFAULT 0,
  ScoreQZ REAL DEFAULT 0,
  ScoreQM REAL DEFAULT 0,
  ScoreZH REAL DEFAULT 0,
  SkyAuto INTEGER DEFAULT 0
);

-- ===================================================================== question bank and exams

-- The five question kinds (IID of SkyExamData).
CREATE TABLE SkyExamItem (
  ID INTEGER PRIMARY KEY,
  IName TEXT COLLATE NOCASE
);

-- Exam-paper types. IsMulTi 0: one paper of this type per course; 1: any number.
CREATE TABLE SkyExamType (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  TName TEXT COLLATE NOCASE,
  IsMulTi INTEGER DEFAULT 0
);

-- Question-bank sorts: ParentID 0 = top level.
CREATE TABLE SkyExamSort (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SName TEXT COLLATE NOCASE,
  ShowID INTEGER DEFAULT 0,
  ParentID INTEGER DEFAULT 0
);

-- Knowledge points: ParentID 0 = top level.
CREATE TABLE SkyExamPoint (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  PName TEXT COLLATE NOCASE,
  ShowID INTEGER DEFAULT 0,
  ParentID INTEGER DEFAULT 0,
  PScore REAL DEFAULT 0
);

-- Questions. IID: SkyExamItem.ID; SID: SkyExamSort.ID; DPID: SkyExamPoint.ID.
CREATE TABLE SkyExamData (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  IID INTEGER,
  SID INTEGER,
  DPID INTEGER,
  DScore INTEGER DEFAULT 0,
  DGrade INTEGER,
  DName TEXT COLLATE NOCASE,
  DImages TEXT COLLATE NOCASE,
  DContext TEXT COLLATE NOCASE,
  DAnswer TEXT COLLATE NOCASE,
  UserID TEXT COLLATE NOCASE,
  DTime TEXT COLLATE NOCASE DEFAULT (datetime('now','localtime'))
);

-- Exam papers. SkyTerm: term ID as text. PType: SkyExamType.ID. SID: SkyExamSort.ID.
-- PContextNum / PContextS / PInfoNum: "_"-joined per question kind. PENum: finished exams.
CREATE TABLE SkyExamPapers (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  PName TEXT COLLATE NOCASE,
  SkyTerm TEXT COLLATE NOCASE,
  PType INTEGER,
  PGrade INTEGER,
  IsAutoUpdate INTEGER DEFAULT 0,
  SkyCID TEXT COLLATE NOCASE,
  SID INTEGER,
  STime TEXT COLLATE NOCASE,
  ETime TEXT COLLATE NOCASE,
  PNeedTime INTEGER DEFAULT 0,
  IsDefault INTEGER DEFAULT 0,
  PContextNum TEXT COLLATE NOCASE,
  PContextS TEXT COLLATE NOCASE,
  PInfoNum TEXT COLLATE NOCASE,
  PScore INTEGER DEFAULT 0,
  PANum INTEGER DEFAULT 0,
  PENum INTEGER DEFAULT 0,
  UserID TEXT COLLATE NOCASE
);

-- One row per student and paper: inserted with pID, UserID, STime when the exam starts
-- (ExamPapersShow), filled in when it is handed in (ExamFinshShowInfo). LCount 0 = not handed in.
CREATE TABLE SkyExamLog (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  PID INTEGER DEFAULT 0,
  UserID TEXT COLLATE NOCASE,
  STime TEXT COLLATE NOCASE,
  ETime TEXT COLLATE NOCASE DEFAULT (datetime('now','localtime')),
  LCount INTEGER DEFAULT 0,
  LSysScore INTEGER DEFAULT 0,
  LScore REAL DEFAULT 0,
  PType INTEGER DEFAULT 0,
  LTrue INTEGER DEFAULT 0,
  LTrueP REAL DEFAULT 0,
  LFalse INTEGER DEFAULT 0,
  LFalseP REAL DEFAULT 0,
  LAutoInfo TEXT COLLATE NOCASE,
  LSystemInfo TEXT COLLATE NOCASE,
  LScoreInfo TEXT COLLATE NOCASE,
  LScoreTF TEXT COLLATE NOCASE
);

-- ===================================================================== teaching evaluation

-- Evaluation criteria. SkyType 1: filled in by students, 2: by teachers.
CREATE TABLE SkyContent (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  ScMain TEXT COLLATE NOCASE,
  SContent1 TEXT COLLATE NOCASE,
  SContent2 TEXT COLLATE NOCASE,
  SContent3 TEXT COLLATE NOCASE,
  ShowID INTEGER DEFAULT 0,
  SScore1 REAL DEFAULT 0,
  SScore2 REAL DEFAULT 0,
  SScore3 REAL DEFAULT 0,
  SScore4 REAL DEFAULT 0,
  SScore5 REAL DEFAULT 0,
  SScore6 REAL DEFAULT 0,
  SkyType INTEGER
);

-- One evaluation of a course's teacher. UserID/UserName: the teacher; InUser*: the evaluator,
-- InUserType 1 student, 2 teacher. SkyCorse: the item scores "s*s*...", SkyCorseInt their sum.
CREATE TABLE SkyTeacherCorse (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyCID TEXT COLLATE NOCASE,
  SkyCName TEXT COLLATE NOCASE,
  UserID TEXT COLLATE NOCASE,
  UserName TEXT COLLATE NOCASE,
  SkyCorse TEXT COLLATE NOCASE,
  SkyCorseInt INTEGER DEFAULT 0,
  InUserID TEXT COLLATE NOCASE,
  InUserName TEXT COLLATE NOCASE,
  SkyIP TEXT COLLATE NOCASE,
  InUserType INTEGER,
  SkyTime TEXT COLLATE NOCASE DEFAULT (datetime('now','localtime')),
  DetailInfo TEXT COLLATE NOCASE DEFAULT '',
  DetailIDGroup TEXT COLLATE NOCASE DEFAULT ''
);

-- Grade bands of an evaluation total (SkyNum: lowest score of the band).
CREATE TABLE SkyGrade (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  SkyGrade TEXT COLLATE NOCASE,
  SkyInfo TEXT COLLATE NOCASE,
  SkyIMG TEXT COLLATE NOCASE,
  SkyNum REAL DEFAULT 0
);

CREATE TABLE SkyEvaluationGroup (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  EvaluationGroupID TEXT COLLATE NOCASE,
  EvaluationGroupName TEXT COLLATE NOCASE,
  EInfo TEXT COLLATE NOCASE,
  ShowID INTEGER,
  IP TEXT COLLATE NOCASE
);

-- Evaluation indicators. UserTypeID 1: for students, 2: for teachers. DetailValue: "a#b#...".
CREATE TABLE SkyEvaluationDetail (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  DetailID TEXT COLLATE NOCASE,
  DetailName TEXT COLLATE NOCASE,
  DetailInfo TEXT COLLATE NOCASE,
  ShowID INTEGER,
  IP TEXT COLLATE NOCASE,
  UserTypeID INTEGER,
  EvaluationGroupID TEXT COLLATE NOCASE,
  DetailType TEXT COLLATE NOCASE,
  DetailValue TEXT COLLATE NOCASE,
  MinValue REAL,
  MaxValue REAL,
  CourseTypeID TEXT COLLATE NOCASE
);

-- ===================================================================== first rows

INSERT INTO SkyMainFunc (FID, Finfo) VALUES
  (1, '教务管理'), (2, '学生管理'), (3, '教师管理'), (4, '在线考试'), (5, '成绩管理'),
  (6, '教学评价'), (7, '站内信件'), (8, '文档管理'), (9, '课程表'), (10, '报表打印');

INSERT INTO SkyAdmin (SchoolName, UserName, UserPwd, SPage, Stel, SEmail, SPwd, SSmtp, SJishu,
  SBanquan, SgStudent, SgTeacher, SLic, Sreg, SHave)
VALUES ('示例学校', 'admin', 'admin', 10, '', '', '', '', '', '版权所有 示例学校', 60, 40, '', 0,
  '1|1|1|1|1|1|1|1|1|1');

INSERT INTO SkyTop (SkyLogo, SkyURL, SkyAdminName, SkyInfo, SkyHelp)
VALUES ('/admin/style/default/Logo.gif', '/', '教务管理系统', '', '');

INSERT INTO SkyTerm (ID, SkyTerm, ShowID, SkyMain, SkyDate) VALUES (1, '第一学期', 1, 1, '');

INSERT INTO SkyExamItem (ID, IName) VALUES
  (1, '填空题'), (2, '单选题'), (3, '多选题'), (4, '判断题'), (5, '问答题');

INSERT INTO SkyExamType (ID, TName, IsMulTi) VALUES
  (1, '平时练习', 1), (2, '单元测验', 1), (3, '期中考试', 0), (4, '期末考试', 0);

INSERT INTO SkyRoom (RoomName, ShowID) VALUES ('未指定', 0);

-- The students' evaluation criteria (SkyType 1); pjAdmin_Teacher keeps the teachers' (SkyType 2).
INSERT INTO SkyContent (SContent1, ShowID, SScore1, SScore2, SScore3, SScore4, SScore5, SScore6, SkyType) VALUES
  ('备课充分，讲课认真，按时上下课', 1, 20, 16, 12, 8, 4, 0, 1),
  ('内容充实，重点突出，联系实际', 2, 20, 16, 12, 8, 4, 0, 1),
  ('方法得当，启发思考，答疑耐心', 3, 20, 16, 12, 8, 4, 0, 1),
  ('课堂秩序良好，关心学生', 4, 20, 16, 12, 8, 4, 0, 1),
  ('学生掌握所学知识，能力得到提高', 5, 20, 16, 12, 8, 4, 0, 1);

INSERT INTO SkyCourseType (CourseTypeID, CourseTypeName, CourseTypeInfo, ShowID, IP)
VALUES ('1001', '默认课程类型', '课程没有指定类型时使用', 0, '');

INSERT INTO SkyCETName (TName, TEName, TCName) VALUES
  ('SkyScore',
   'SkyCID_SkyCName_UserID_UserName_ScorePs_ScoreZy_ScoreQZ_ScoreQM_ScoreZH',
   '课程编号_课程名称_学生学号_学生姓名_平时成绩_作业成绩_期中成绩_期末成绩_综合成绩'),
  ('SkyStudent',
   'UserID_UserPwd_UserName_UserSex_UserAge_UserMZ_UserZZMM_UserInd_UserXZ_UserCS_UserIn_UserTel_UserEmail_WorkDw_WorkZw_WorkAddr_WorkTel_WorkPost_FamilyAddr_FamilyTel_UserPic',
   '学生学号_登录密码_学生姓名_性别_出生日期_民族_政治面貌_身份证号_学制_学历_入学时间_联系电话_电子邮件_工作单位_职务_单位地址_单位电话_邮政编码_家庭住址_家庭电话_照片'),
  ('SkyTeacher',
   'UserID_UserPwd_UserName_UserSex_UserAge_UserMZ_UserZZMM_UserInd_SkyClass_UserXZ_UserCS_UserIn_UserTel_UserEmail_WorkDw_WorkZw_WorkAddr_WorkTel_WorkPost_FamilyAddr_FamilyTel_UserPic',
   '教师编号_登录密码_教师姓名_性别_出生日期_民族_政治面貌_身份证号_所属专业_学制_学历_参加工作时间_联系电话_电子邮件_工作单位_职务_单位地址_单位电话_邮政编码_家庭住址_家庭电话_照片'),
  ('SkyScoreSum',
   'ID_UserID_UserName',
   '序号_学生学号_学生姓名'),
  ('SkyTeacherContent',
   'SkyCID_SkyCName_UserID_UserName_SkyCorseInt_InUserID_InUserName_InUserType_SkyTime_DetailInfo',
   '课程编号_课程名称_教师编号_教师姓名_评价成绩_评价人编号_评价人姓名_评价人类型_评价时间_评价反馈');

-- The menu: groups (PiD 0) and the list or start page of each area.
INSERT INTO SkyMenu (ID, PiD, NName, NtoolTip, NUrl, NTarget, ShowID, Np, NpAdmin, IsE) VALUES
  (1,  0, '系统管理', '系统设置与维护', '#', '', 1, '3', '123', 0),
  (101, 1, '系统设置', '学校名称、管理员登录、每页条数', '/Design.aspx', 'main', 1, '3', '123', 0),
  (102, 1, '顶部设置', '后台顶部与底部信息', '/Admin_TopEdit.aspx', 'main', 2, '3', '123', 0),
  (103, 1, '菜单管理', '导航菜单', '/Admin_Menu.aspx', 'main', 3, '3', '123', 0),
  (104, 1, '登录日志', '用户登录记录', '/Admin_LoginLog.aspx', 'main', 4, '3', '123', 0),
  (105, 1, '数据库维护', '备份与清理数据', '/DataBase.aspx', 'main', 5, '3', '123', 0),

  (2,  0, '教务管理', '学期、院系、班级、课程', '#', '', 2, '3', '123', 0),
  (201, 2, '学期管理', '学期与默认学期', '/Admin_Term.aspx', 'main', 1, '3', '123', 0),
  (202, 2, '院系管理', '院系', '/Admin_Depart.aspx', 'main', 2, '3', '123', 0),
  (203, 2, '班级管理', '班级', '/Admin_Class.aspx', 'main', 3, '3', '123', 0),
  (204, 2, '课程类型', '课程类型', '/Admin_CourseType.aspx', 'main', 4, '3', '123', 0),
  (205, 2, '课程管理', '开设课程与课表时间', '/Admin_Course.aspx', 'main', 5, '3', '123', 0),

  (3,  0, '学生教师', '学生与教师信息', '#', '', 3, '123', '123', 0),
  (301, 3, '学生管理', '学生信息', '/Admin_Student.aspx', 'main', 1, '123', '123', 0),
  (302, 3, '批量增加学生', '按班级批量增加学生', '/StudentAuto.aspx', 'main', 2, '3', '123', 0),
  (303, 3, '教师管理', '教师信息', '/Admin_Teacher.aspx', 'main', 3, '3', '123', 0),
  (304, 3, '批量增加教师', '批量增加教师', '/Admin_TeacherAuto.aspx', 'main', 4, '3', '123', 0),

  (4,  0, '信息发布', '系统公告', '#', '', 4, '123', '123', 0),
  (401, 4, '系统公告', '公告列表', '/admin/news/Admin_News.aspx', 'main', 1, '123', '123', 0),

  (5,  0, '在线考试', '题库、试卷与考试', '#', '', 5, '123', '123', 0),
  (501, 5, '题库分类', '题库大类', '/School_ExamSort.aspx', 'main', 1, '3', '123', 0),
  (502, 5, '题库子分类', '题库小类', '/ExamSortSmall.aspx', 'main', 2, '3', '123', 0),
  (503, 5, '知识点', '知识点', '/ExamPoint.aspx', 'main', 3, '3', '123', 0),
  (504, 5, '题库管理', '试题列表', '/ExamData.aspx', 'main', 4, '23', '123', 0),
  (505, 5, '试卷管理', '全部试卷', '/ExamPapers.aspx', 'main', 5, '3', '123', 0),
  (506, 5, '课程试卷', '按课程查看与增加试卷', '/ExamPapersCourse.aspx', 'main', 6, '123', '123', 0),
  (507, 5, '考试成绩管理', '全部考试记录', '/ExamScore.aspx', 'main', 7, '3', '123', 0),
  (508, 5, '参加考试', '在线考试试卷', '/StudentExamPapers.aspx', 'main', 8, '1', '', 0),
  (509, 5, '我的考试成绩', '我的考试记录', '/StudentExamScore.aspx', 'main', 9, '1', '', 0),

  (6,  0, '成绩管理', '成绩录入、查询与分析', '#', '', 6, '123', '123', 0),
  (601, 6, '成绩录入', '按课程录入成绩', '/ScoreAdmin_ScoreList.aspx', 'main', 1, '123', '123', 0),
  (602, 6, '成绩分析', '按课程分析成绩', '/ScoreAdmin_ScoreAnList.aspx', 'main', 2, '23', '123', 0),
  (603, 6, '班级成绩表', '班级各课程成绩', '/ScoreClass.aspx', 'main', 3, '123', '123', 0),
  (604, 6, '班级成绩图表', '班级成绩图表', '/ScoreAdmin_ScoreClassImages.aspx', 'main', 4, '23', '123', 0),
  (605, 6, '成绩高级查询', '按条件查询成绩', '/skyScoreGrade.aspx', 'main', 5, '3', '123', 0),
  (606, 6, '我的成绩', '本学期各课程成绩', '/studentScore.aspx', 'main', 6, '1', '', 0),

  (7,  0, '教学评价', '评价与评价结果', '#', '', 7, '123', '123', 0),
  (701, 7, '参加评价', '评价本学期课程', '/TeacherPjrk.aspx', 'main', 1, '12', '', 0),
  (702, 7, '课程评价', '评价课程教师', '/PjList.aspx', 'main', 2, '12', '', 0),
  (703, 7, '评价结果', '课程评价结果', '/TeacherCxjg.aspx', 'main', 3, '23', '123', 0),
  (704, 7, '评价结果图表', '课程评价结果图表', '/TeacherCxjgImages.aspx', 'main', 4, '23', '123', 0),
  (705, 7, '评价结果打印', '课程评价结果打印', '/Sky.TeacherCxjgPrint.aspx', 'main', 5, '23', '123', 0),
  (706, 7, '评价反馈', '评价反馈信息', '/TeacherDetailInfo.aspx', 'main', 6, '123', '123', 0),
  (707, 7, '评价内容', '评价指标内容', '/pjAdmin_Teacher.aspx', 'main', 7, '3', '123', 0),
  (708, 7, '评价等级', '评价分数等级', '/pjAdmin_Grade.aspx', 'main', 8, '3', '123', 0),
  (709, 7, '指标分组', '评价指标分组', '/EvaluationGroup.aspx', 'main', 9, '3', '123', 0),
  (710, 7, '学生评价指标', '学生使用的评价指标', '/evaluation_student.aspx', 'main', 10, '3', '123', 0),
  (711, 7, '教师评价指标', '教师使用的评价指标', '/Evaluation_Teacher.aspx', 'main', 11, '3', '123', 0),

  (8,  0, '站内信件', '站内信件', '#', '', 8, '123', '123', 0),
  (801, 8, '收件箱', '收到的信件', '/BoxOut.aspx?para=in', 'main', 1, '123', '123', 0),
  (802, 8, '发件箱', '发出的信件', '/BoxOut.aspx', 'main', 2, '123', '123', 0),
  (803, 8, '写信', '发送信件', '/BoxIn.aspx', 'main', 3, '123', '123', 0),

  (9,  0, '文档管理', '上传文件', '#', '', 9, '123', '123', 0),
  (901, 9, '文档管理', '上传与管理文件', '/DocumentLeft.aspx', 'main', 1, '123', '123', 0),

  (10, 0, '课程表', '课程表', '#', '', 10, '123', '123', 0),
  (1001, 10, '班级课程表', '按班级查看课程表', '/TsCouserStudent.aspx', 'main', 1, '123', '123', 0),
  (1002, 10, '教师课程表', '按教师查看课程表', '/TsCouserTeacher.aspx', 'main', 2, '123', '123', 0),
  (1003, 10, '我的课程表', '本班本学期课程表', '/StudentKB.aspx', 'main', 3, '1', '', 0),

  (11, 0, '报表打印', '报表与打印', '#', '', 11, '23', '123', 0),
  (1101, 11, '班级名单', '班级学生名单', '/report_Class.aspx', 'main', 1, '3', '123', 0),
  (1102, 11, '准考证打印', '按班级打印准考证', '/report_Exam.aspx', 'main', 2, '3', '123', 0),
  (1103, 11, '课程报表', '课程列表', '/report_Course.aspx', 'main', 3, '23', '123', 0),
  (1104, 11, '教师报表', '教师列表', '/report_Teacher.aspx', 'main', 4, '23', '123', 0),

  (12, 0, '个人信息', '个人资料与退出', '#', '', 12, '123', '123', 0),
  (1201, 12, '我的资料', '修改个人资料', '/StudentMInfo.aspx', 'main', 1, '1', '', 0),
  (1202, 12, '我的资料', '修改个人资料', '/TeacherInfoM.aspx', 'main', 2, '2', '', 0),
  (1203, 12, '退出系统', '退出登录', '/Admin_Exit.aspx', '_top', 3, '123', '123', 0);

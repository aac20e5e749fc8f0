-- Base tables of a new database, in Jet SQL. test_structure (modFI.vb) then adds the
-- other tables and columns, so none of those is here.
-- Columns are read by position: keep their order. The number before each line is the
-- position of its first column.

-- Students: 0..129 here, then test_structure adds 130 Medical, 131..141 the year 14
-- columns (Interests14..Ideas14, Dest14, Yr14opts), 142 Changed data, 143 Experiences,
-- 144 Photograph, 145 NCEACalc, 146 CG1Relat, 147 CG2Relat, 148 Doctor, 149 Docphone,
-- 150 Group, 151 StudentRight.
CREATE TABLE [Students] (
-- 0
[ID] COUNTER, [Family name] nvarchar(50), [First names] nvarchar(50), [Preferred name] nvarchar(30),
[SMS Number] nvarchar(10), [NSID] nvarchar(10), [Yearlevel] nvarchar(2), [Class] nvarchar(8),
[Gender] nvarchar(10), [Date of Birth] nvarchar(10), [Ethnicity] nvarchar(50),
-- 11
[Logon] nvarchar(30), [Password] nvarchar(10),
[Address1] nvarchar(50), [Address2] nvarchar(50), [Address3] nvarchar(50), [Address4] nvarchar(50),
[Postcode] nvarchar(4), [Home phone] nvarchar(30), [Cell phone] nvarchar(30), [Email] nvarchar(50),
-- 21
[Mailto] nvarchar(60),
[CG1Hphone] nvarchar(30), [CG1Wphone] nvarchar(30), [CG1Cphone] nvarchar(30), [CG1Email] nvarchar(50),
[CG2Hphone] nvarchar(30), [CG2Wphone] nvarchar(30), [CG2Cphone] nvarchar(30), [CG2Email] nvarchar(50),
-- 30
[General_Notes] Memo,
-- 31, one block of nine for each year 7 to 13
[Interests7] Memo, [Skills7] Memo, [Favsubjects7] Memo, [Bestsubjects7] Memo, [Qualities7] Memo, [Values7] Memo, [Achievements7] Memo, [Goals7] Memo, [Ideas7] Memo,
[Interests8] Memo, [Skills8] Memo, [Favsubjects8] Memo, [Bestsubjects8] Memo, [Qualities8] Memo, [Values8] Memo, [Achievements8] Memo, [Goals8] Memo, [Ideas8] Memo,
[Interests9] Memo, [Skills9] Memo, [Favsubjects9] Memo, [Bestsubjects9] Memo, [Qualities9] Memo, [Values9] Memo, [Achievements9] Memo, [Goals9] Memo, [Ideas9] Memo,
[Interests10] Memo, [Skills10] Memo, [Favsubjects10] Memo, [Bestsubjects10] Memo, [Qualities10] Memo, [Values10] Memo, [Achievements10] Memo, [Goals10] Memo, [Ideas10] Memo,
[Interests11] Memo, [Skills11] Memo, [Favsubjects11] Memo, [Bestsubjects11] Memo, [Qualities11] Memo, [Values11] Memo, [Achievements11] Memo, [Goals11] Memo, [Ideas11] Memo,
[Interests12] Memo, [Skills12] Memo, [Favsubjects12] Memo, [Bestsubjects12] Memo, [Qualities12] Memo, [Values12] Memo, [Achievements12] Memo, [Goals12] Memo, [Ideas12] Memo,
[Interests13] Memo, [Skills13] Memo, [Favsubjects13] Memo, [Bestsubjects13] Memo, [Qualities13] Memo, [Values13] Memo, [Achievements13] Memo, [Goals13] Memo, [Ideas13] Memo,
-- 94
[Events] Memo, [Star] Memo, [Gateway] Memo, [Others] Memo, [Sensitive] Memo, [Changed] int,
-- 100
[Yr8opts] Memo, [Yr9opts] Memo, [Yr10opts] Memo, [Yr11opts] Memo, [Yr12opts] Memo, [Yr13opts] Memo,
-- 106
[CG1Name] nvarchar(50), [CG1Add1] nvarchar(50), [CG1Add2] nvarchar(50), [CG1Add3] nvarchar(50), [CG1Add4] nvarchar(50),
[CG2Name] nvarchar(50), [CG2Add1] nvarchar(50), [CG2Add2] nvarchar(50), [CG2Add3] nvarchar(50), [CG2Add4] nvarchar(50),
-- 116
[CGComments] Memo, [Date left] nvarchar(10), [Destination] nvarchar(50), [Achievements] Memo,
[Employments] Memo, [Contact details] Memo,
-- 122
[Dest7] nvarchar(40), [Dest8] nvarchar(40), [Dest9] nvarchar(40), [Dest10] nvarchar(40),
[Dest11] nvarchar(40), [Dest12] nvarchar(40), [Dest13] nvarchar(40),
-- 129
[NZQA] Memo);

-- Appointments: test_structure adds 16 Class.
CREATE TABLE [Appointments] ([ID] COUNTER, [Appointment_date] nvarchar(10), [Appointment_time] nvarchar(8),
[Student] nvarchar(60), [Student_ID] int, [Date_made] nvarchar(10), [Purpose] nvarchar(40),
[Notified] nvarchar(20), [Before] Memo, [Before_complete] YesNo, [Details] Memo, [After] Memo,
[After_date] nvarchar(10), [After_complete] YesNo, [Transfer] YesNo, [User] nvarchar(50));

CREATE TABLE [Defaults] ([Description] nvarchar(100), [Value] Memo);

CREATE TABLE [Links] ([LinkID] int, [Sublink] nvarchar(50), [Description] nvarchar(100),
[Link] nvarchar(255), [Submitted] YesNo);

-- Users: staff. Password is encoded with encode_password, Rights holds one flag a character
-- ("1" = allowed), Name is the advisor's name.
CREATE TABLE [Users] ([ID] COUNTER, [Logon] nvarchar(30), [Password] nvarchar(10),
[Rights] nvarchar(100), [Name] nvarchar(50));

CREATE TABLE [Audit_Trail] ([ID] COUNTER, [Entry_date] nvarchar(10), [Entry_time] nvarchar(8),
[Student] nvarchar(60), [Student_ID] int, [Change] Memo);

-- The staff user admin, password admin, with every right. The password is encode_password("admin"):
-- U+00D9 U+00A9 U+2018 Q A q U+00D1 U+0011 U+00A1 A (one character is the control U+0011).
INSERT INTO [Users] ([Logon], [Password], [Rights], [Name]) VALUES ('admin', 'Ù©‘QAqÑ¡A',
'1111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111',
'Administrator');

INSERT INTO [Defaults] ([Description], [Value]) VALUES ('Pin digits', '4');

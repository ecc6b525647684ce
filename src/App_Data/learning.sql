-- Schema and seed of the quiz site's database (SQLite, read through the OLE DB stand-in).
CREATE TABLE aspnet_Users (UserId INTEGER PRIMARY KEY, UserName TEXT NOT NULL UNIQUE);
CREATE TABLE aspnet_Membership (UserId INTEGER PRIMARY KEY, Email TEXT, Password TEXT NOT NULL);
CREATE TABLE aspnet_Roles (RoleId INTEGER PRIMARY KEY, RoleName TEXT NOT NULL);
CREATE TABLE aspnet_UsersInRoles (UserId INTEGER NOT NULL, RoleId INTEGER NOT NULL);
CREATE TABLE Profiles (ProfileId INTEGER PRIMARY KEY, UserId INTEGER NOT NULL, ProfileName TEXT, ProfileSurname TEXT, ProfileDob DATETIME, ProfileAvatar TEXT, ProfileHobbies TEXT, ProfileBlocked BOOLEAN NOT NULL DEFAULT 0);
CREATE TABLE Quizes (QuizId INTEGER PRIMARY KEY, UserId INTEGER, QuizName TEXT, QuizDescription TEXT, QuizDate DATETIME, QuizPicture TEXT);
CREATE TABLE Tags (TagId INTEGER PRIMARY KEY, UserId INTEGER, TagName TEXT, Visible BOOLEAN NOT NULL DEFAULT 1);
CREATE TABLE Quiz_Tags (Quiz_TagId INTEGER PRIMARY KEY, QuizId INTEGER, TagId INTEGER);
CREATE TABLE TagSubscribers (TagSubscriberId INTEGER PRIMARY KEY, UserId INTEGER, TagSubscriberDate DATETIME, TagId INTEGER);
CREATE TABLE Quiz_Questions (Quiz_QuestionId INTEGER PRIMARY KEY, QuizId INTEGER, Quiz_QuestionContent TEXT, Quiz_QuestionPossibleAnswer1 TEXT, Quiz_QuestionPossibleAnswer2 TEXT, Quiz_QuestionPossibleAnswer3 TEXT, Quiz_QuestionPossibleAnswer4 TEXT, Quiz_QuestionCorrectAnswer TEXT, Quiz_QuestionPictureUrl TEXT, Quiz_QuestionAnswerDescription TEXT);
CREATE TABLE QuizesScores (QuizScoreId INTEGER PRIMARY KEY, QuizId INTEGER, UserId INTEGER, QuizScoreScore INTEGER);
CREATE TABLE QuizesGameTime (QuizGameTimeId INTEGER PRIMARY KEY, QuizId INTEGER, UserId INTEGER, QuizGameTimeSeconds INTEGER);
CREATE TABLE Comments (CommentId INTEGER PRIMARY KEY, QuizId INTEGER, UserId INTEGER, CommentContent TEXT, CommentDate DATETIME, CommentVisible BOOLEAN NOT NULL DEFAULT 0);
CREATE TABLE PagesNames (PageNameId INTEGER PRIMARY KEY, PageNameContent TEXT);
CREATE TABLE Users_PagesNames (User_PageNameId INTEGER PRIMARY KEY, UserId INTEGER, PageNameId INTEGER, User_PageNameDate DATETIME NOT NULL DEFAULT (strftime('%Y-%m-%d %H:%M:%S', 'now', 'localtime')));
CREATE TABLE PromotionTypes (PromotionTypeId INTEGER PRIMARY KEY, PromotionTypeName TEXT);
CREATE TABLE PromotionsRequest (PromotionRequestId INTEGER PRIMARY KEY, UserId INTEGER, PromotionTypeId INTEGER);
CREATE TABLE RankingPoints (RankingPointId INTEGER PRIMARY KEY, RankingPointType TEXT, RankingPointValue INTEGER);
CREATE TABLE Users_RankingPoints (Users_RankingPointId INTEGER PRIMARY KEY, UserId INTEGER, Users_RankingPointValue INTEGER);

INSERT INTO aspnet_Roles VALUES (1, 'Teacher'), (2, 'Learner'), (3, 'Admin');
INSERT INTO PromotionTypes VALUES (1, 'Teacher'), (2, 'Admin');
INSERT INTO RankingPoints VALUES (1, 'Add Tag', 5), (2, 'Add Quiz', 10);
-- Users and their passwords for signing in: admin / admin123, teacher / teacher123, learner / learner123.
INSERT INTO aspnet_Users VALUES (1, 'admin'), (2, 'teacher'), (3, 'learner');
INSERT INTO aspnet_Membership VALUES (1, 'admin@localhost', 'admin123'), (2, 'teacher@localhost', 'teacher123'), (3, 'learner@localhost', 'learner123');
INSERT INTO aspnet_UsersInRoles VALUES (1, 3), (2, 1), (3, 2);
INSERT INTO Profiles (UserId, ProfileName, ProfileSurname, ProfileDob, ProfileHobbies) VALUES
  (1, 'Ada', 'Admin', '1980-03-14 00:00:00', 'Chess'),
  (2, 'Tom', 'Teacher', '1975-09-02 00:00:00', 'Reading'),
  (3, 'Lea', 'Learner', '2001-06-21 00:00:00', 'Music');
INSERT INTO Tags (UserId, TagName, Visible) VALUES (2, 'Maths', 1), (2, 'Science', 1), (2, 'History', 1);

/* Version 4 (bug 2990): the e-learning courses table the regression lost. */
CREATE TABLE IF NOT EXISTS ELearningCourse (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Name NVARCHAR(100) NULL,
  IsActive BIT NOT NULL DEFAULT 1
);
GO

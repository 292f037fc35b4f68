/* Version 5 (bug 3153): the versions of an e-learning course. */
CREATE TABLE ELearningCourseVersion (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  CourseID INT NOT NULL,
  Version INT NOT NULL,
  PublishedDate DATETIME NULL
);
GO

/* Version 8 (learner confirmation): a group's learners confirm what they were given. */
ALTER TABLE KGROUP ADD LEARNERCONFIRMATION BIT NOT NULL DEFAULT 0;
GO

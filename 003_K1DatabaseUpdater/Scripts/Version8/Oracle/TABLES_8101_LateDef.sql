/* Version 8 (learner confirmation): a group's learners confirm what they were given. */
ALTER TABLE KGROUP ADD LEARNERCONFIRMATION NUMBER(1) DEFAULT 0 NOT NULL;
GO

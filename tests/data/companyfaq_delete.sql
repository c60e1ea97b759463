-- CompanyFAQ rows for the delete page's tests, found by their FAQName_Unused
INSERT INTO [dbo].[CompanyFAQ] ([FAQName_Unused], [Sort], [Show]) VALUES ('delete FAQ one', 1, 1);
INSERT INTO [dbo].[CompanyFAQ] ([FAQName_Unused], [Sort], [Show]) VALUES ('delete FAQ two', 2, 0);
INSERT INTO [dbo].[CompanyFAQ] ([FAQName_Unused], [Sort], [Show]) VALUES ('delete FAQ kept', 3, 1);

-- CompanyFAQ masters for the CompanyFAQDictionary list page's tests, found by FAQName_Unused, and the list's rows
INSERT INTO [dbo].[CompanyFAQ] ([FAQName_Unused], [Sort], [Show]) VALUES ('list FAQ', 7, 1);
INSERT INTO [dbo].[CompanyFAQ] ([FAQName_Unused], [Sort], [Show]) VALUES ('grid add FAQ', 8, 0);
INSERT INTO [dbo].[CompanyFAQ] ([FAQName_Unused], [Sort], [Show]) VALUES ('refused FAQ', 9, 1);
INSERT INTO [dbo].[CompanyFAQ] ([FAQName_Unused], [Sort], [Show]) VALUES ('grid edit FAQ', 10, 1);
INSERT INTO [dbo].[CompanyFAQDictionary] ([CompanyFAQID], [LanguageID], [Question], [Answer]) SELECT [CompanyFAQID], 1, 'Question B', 'Answer B' FROM [dbo].[CompanyFAQ] WHERE [FAQName_Unused] = 'list FAQ';
INSERT INTO [dbo].[CompanyFAQDictionary] ([CompanyFAQID], [LanguageID], [Question], [Answer]) SELECT [CompanyFAQID], 2, 'Question A', 'Answer C' FROM [dbo].[CompanyFAQ] WHERE [FAQName_Unused] = 'list FAQ';
INSERT INTO [dbo].[CompanyFAQDictionary] ([CompanyFAQID], [LanguageID], [Question], [Answer]) SELECT [CompanyFAQID], 1, 'Question C', 'Answer A' FROM [dbo].[CompanyFAQ] WHERE [FAQName_Unused] = 'list FAQ';
INSERT INTO [dbo].[CompanyFAQDictionary] ([CompanyFAQID], [LanguageID], [Question], [Answer]) SELECT [CompanyFAQID], 1, 'Edit me one', 'Old answer one' FROM [dbo].[CompanyFAQ] WHERE [FAQName_Unused] = 'grid edit FAQ';
INSERT INTO [dbo].[CompanyFAQDictionary] ([CompanyFAQID], [LanguageID], [Question], [Answer]) SELECT [CompanyFAQID], 2, 'Edit me two', 'Old answer two' FROM [dbo].[CompanyFAQ] WHERE [FAQName_Unused] = 'grid edit FAQ';

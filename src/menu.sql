CREATE TABLE [UserGroup] (
	[ID] [int] IDENTITY(1,1) NOT NULL,
	[NameOfGroup] [nvarchar](50) NULL,
	[Remark] [nvarchar](255) NULL
)
GO
CREATE TABLE [User] (
	[ID] [int] IDENTITY(1,1) NOT NULL,
	[Group_ID] [int] NULL,
	[Username] [nvarchar](50) NULL,
	[Password] [nvarchar](50) NULL
)
GO
CREATE TABLE [Group_UserRights] (
	[UserRights_ID] [int] NOT NULL,
	[Group_ID] [int] NOT NULL
)
GO
CREATE TABLE [ChurchDetails] (
	[Church_Name] [nvarchar](255) NULL,
	[Branch_Name] [nvarchar](255) NULL,
	[Branch_Address] [nvarchar](255) NULL,
	[Deleted] [nvarchar](5) NULL
)
GO

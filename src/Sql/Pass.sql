-- PASS database: the users, their positions and their groups.
CREATE TABLE [dbo].[dbTabPass] (
    [id] int IDENTITY(1,1) NOT NULL,
    [LOGIN] nvarchar(50) NOT NULL,
    [NOMBRE] nvarchar(100) NULL,
    [PASSWORD] nvarchar(100) NULL,
    [ID_PUESTO] int NULL,
    [ID_GRUPO] int NULL
) ON [PRIMARY]
GO
ALTER TABLE [dbo].[dbTabPass] ADD CONSTRAINT [PK_dbTabPass] PRIMARY KEY CLUSTERED ([id]) WITH FILLFACTOR = 90 ON [PRIMARY]
GO
CREATE TABLE [dbo].[dbTabPuess] (
    [id] int IDENTITY(1,1) NOT NULL,
    [NOMBRE] nvarchar(100) NOT NULL
) ON [PRIMARY]
GO
ALTER TABLE [dbo].[dbTabPuess] ADD CONSTRAINT [PK_dbTabPuess] PRIMARY KEY CLUSTERED ([id]) WITH FILLFACTOR = 90 ON [PRIMARY]
GO
CREATE TABLE [dbo].[dbGroups] (
    [id] int IDENTITY(1,1) NOT NULL,
    [NOMBRE] nvarchar(100) NOT NULL
) ON [PRIMARY]
GO
ALTER TABLE [dbo].[dbGroups] ADD CONSTRAINT [PK_dbGroups] PRIMARY KEY CLUSTERED ([id]) WITH FILLFACTOR = 90 ON [PRIMARY]
GO

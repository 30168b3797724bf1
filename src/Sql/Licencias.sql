-- Licence database: the licences, their payments and their projects.
CREATE TABLE [dbo].[dtSeriales] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [SERIAL] nvarchar(19) NOT NULL,
    [NOMBRE] nvarchar(100) NULL,
    [FHA_ALTA] datetime NULL,
    [ESTATUS] int NULL,
    [TYPE] int NULL,
    [ES_BIBLIOTECA] int NULL,
    [FHA_CADUCIDAD] datetime NULL,
    [MAX_PROYECTOS] int NULL,
    [MAX_USUARIOS] int NULL,
    [FHA_VERIFICACION] datetime NULL,
    [INICIAL] int NULL,
    [NOMBRE_BIB] nvarchar(100) NULL,
    [COMENTARIO] nvarchar(500) NULL,
    [CODIGO_SEGURIDAD] nvarchar(50) NULL,
    [EMAIL] nvarchar(100) NULL,
    [PREGUNTA_SECRETA] nvarchar(200) NULL,
    [RESPUESTA_SECRETA] nvarchar(200) NULL
) ON [PRIMARY]
GO
ALTER TABLE [dbo].[dtSeriales] ADD CONSTRAINT [PK_dtSeriales] PRIMARY KEY CLUSTERED ([ID]) WITH FILLFACTOR = 90 ON [PRIMARY]
GO
CREATE TABLE [dbo].[dtPagos] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [ID_LICENCIA] int NOT NULL,
    [FHA_PAGO] datetime NOT NULL,
    [MONTO] float NOT NULL,
    [COMENTARIO] nvarchar(500) NULL,
    [FHA_CADUCIDAD] datetime NULL,
    [MAX_PROYECTOS] int NULL,
    [MAX_USUARIOS] int NULL
) ON [PRIMARY]
GO
ALTER TABLE [dbo].[dtPagos] ADD CONSTRAINT [PK_dtPagos] PRIMARY KEY CLUSTERED ([ID]) WITH FILLFACTOR = 90 ON [PRIMARY]
GO
CREATE TABLE [dbo].[dtProyectos] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [ID_LICENCIA] int NOT NULL,
    [NOMBRE] nvarchar(100) NOT NULL,
    [CATEGORIA] int NULL,
    [DESCRIPCION] nvarchar(500) NULL,
    [PRECIO] float NULL
) ON [PRIMARY]
GO
ALTER TABLE [dbo].[dtProyectos] ADD CONSTRAINT [PK_dtProyectos] PRIMARY KEY CLUSTERED ([ID]) WITH FILLFACTOR = 90 ON [PRIMARY]
GO

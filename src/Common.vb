Imports System.Data.SqlClient
Imports System.Web

Imports DotNetNuke.Entities
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Localization

Imports DotNetnuke.Common
Imports DotNetnuke.Common.Utilities
Imports DotNetnuke.Services.Exceptions

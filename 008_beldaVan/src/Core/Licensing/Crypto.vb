Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Mail

Namespace Core.Licensing

End Namespace

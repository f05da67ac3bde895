Imports JalneVan.EnterpriseDAL.Core

Namespace Filter

End Namespace

''' <summary>
''' Portal pages a request can be on; NotSet, zero, means none chosen.
''' </summary>
Public Enum PageContexts
    NotSet = 0
    TenantProvision
    TenantsManagement
    EditTenant
    Licensing
    ImportTemplates
    NewTenantAdmin
    EmailTenants
    ExtendTrial
End Enum

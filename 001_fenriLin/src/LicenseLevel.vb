''' <summary>
''' Licence levels from lowest to highest; ReadInbox relies on this order.
''' </summary>
Public Enum LicenseLevel

    licTrial

    licStandard

    licProfessional

    licEnterprise

End Enum

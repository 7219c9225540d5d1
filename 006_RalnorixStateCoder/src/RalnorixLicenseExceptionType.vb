''' <summary>
''' InstallationException error codes
''' </summary>
Public Enum RalnorixLicenseExceptionType
  ''' <summary>
  ''' With no explicit values, members number from zero in order, so this is 0 and
  ''' InvalidEmbeddedInstallCode is 9; inserting a member shifts later values.
  ''' </summary>
  InvalidInstallationCode
  NoRegistryAccess
  ReinstallAttempt
  InvalidRuntimeCertificate
  InvalidEmbeddedCertificate
  InvalidDistributionCertificate
  DuplicateInstallCodeLicenseViolation
  ProductNotInstalled
  DuplicateEmbeddedCodeLicenseViolation
  InvalidEmbeddedInstallCode
End Enum

' Pairs a configuration ID with a master ID; both fields default to 0.
Namespace Support.Forms
Public Structure ConfigID
  Public IDConfig As Integer
  Public MasterID As Integer
End Structure

End Namespace

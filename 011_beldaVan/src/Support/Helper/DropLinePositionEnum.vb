Namespace Support.Helper
''' '''''''''''''''''''''''''''''''''''''''''''''''''''
''' Enum          : DropLinePositionEnum
''' 
''' <summary>
''' Defines the position options available for drop lines in the tree
''' </summary>
''' '''''''''''''''''''''''''''''''''''''''''''''''''''
<Flags()> Public Enum DropLinePositionEnum
  None = 0
  OnNode = 1
  AboveNode = 2
  BelowNode = 4
  ''' <summary>
  ''' All is the OR of the three positions, 1 + 2 + 4 = 7. Update it if a position is added.
  ''' </summary>
  All = 7
End Enum

End Namespace

' Names the two ends of a bound: Lower is 0, Upper is 1.
Imports System

Namespace Configuration
Public Enum eusgs_SchemaBound
  Lower = 0
  Upper = 1
End Enum
End Namespace

' Stand-in for ADO's enumerations, with ADO's numbers: only the members that the program uses.
' They are modules of constants, not Enums: Form1.3.vb imports these types, and importing an Enum
' would also bring in System.Enum.Format, which would hide Visual Basic's Format there.
Public Module CursorTypeEnum
    Public Const adOpenStatic As Integer = 3
End Module

Public Module LockTypeEnum
    Public Const adLockReadOnly As Integer = 1
    Public Const adLockOptimistic As Integer = 3
End Module

Public Module CommandTypeEnum
    Public Const adCmdText As Integer = 1
End Module

Public Module ParameterDirectionEnum
    Public Const adParamInput As Integer = 1
End Module

Public Module ObjectStateEnum
    Public Const adStateOpen As Integer = 1
End Module

Public Module DataTypeEnum
    Public Const adVarChar As Integer = 200
End Module

' Declares shared enumerations and a parameterless delegate type; nothing here holds state, so
' each member's numeric value is what other code relies on.
Namespace OutlookBack
''' <summary>
''' 특정 단체의 사용자 구분 
''' </summary>
Public Enum GroupUserType
    User0
    User1
    User2
    User3
End Enum

Public Enum WorkState
    State0
    State1
    State2
    State3
    State4
End Enum
''' <summary>
''' DB업데이트 로직에 사용하는 버전정보 
''' </summary>
Public Enum DbVersion
    ''' <summary>
    ''' None is -1, so it sorts below Version0, which is 0; each later member counts up by one to
    ''' Version7 at 7.
    ''' </summary>
    None = -1
    Version0
    Version1
    Version2
    Version3
    Version4
    Version5
    Version6
    Version7
End Enum

Public Enum StepKind
    ''' <summary>
    ''' Numbering starts at 1, so Step10 is 10 and a default StepKind of 0 names no member.
    ''' </summary>
    Step1 = 1
    Step2
    Step3
    Step4
    Step5
    Step6
    Step7
    Step8
    Step9
    Step10
End Enum
''' <summary>
''' Delegate
''' </summary>
Friend Delegate Sub VoidCallback()
''' <summary>
''' Log (LogKind) Enum
''' </summary>
<Flags()>
Public Enum LogKind
    Flag1 = 1
    Flag2 = 2
    Flag4 = 4
    Flag8 = 8
    Flag16 = 16
    Flag32 = 32
    Flag64 = 64
    Flag128 = 128
    Flag256 = 256
    Flag65536 = 65536
    ''' <summary>
    ''' 983040 sets bits 16 to 19, which include Flag65536's bit.
    ''' </summary>
    FlagHigh = 983040
    All = Flag1 Or Flag2 Or Flag4 Or Flag8 Or Flag16 _
          Or Flag32 Or Flag64 Or Flag128 Or Flag256 Or Flag65536 Or FlagHigh
End Enum
''' <summary>
''' Progress 
''' </summary>
<Flags()>
Public Enum ProgressKind
    Flag1 = 1
    Flag2 = 2
    Flag4 = 4
    Flag8 = 8
    Flag16 = 16
    Flag32 = 32
    FlagHigh = 983040
    ''' <summary>
    ''' Combining every member gives 63 plus 983040, which is 983103.
    ''' </summary>
    All = Flag1 Or Flag2 Or Flag4 _
          Or Flag8 Or Flag16 Or Flag32 Or FlagHigh
End Enum
End Namespace

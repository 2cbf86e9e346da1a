' Declares program-wide globals: an Admin.User, Admin.MasterSettings and two Boolean flags,
' GoAhead starting False.
Imports eTimeTrackLiteLibrary
Imports eTimeTrackLiteLibrary.Data

Module Main
    Public objLoginUser As Admin.User
    Public ObjMasterSettings As Admin.MasterSettings
    Public UnderEvaluation As Boolean
    Public GoAhead As Boolean = False

End Module

' Carries a URL together with validity and donate-launch flags as one value.
Option Strict On

Friend Structure parsDefineUrl
    Dim url As String
    Dim isOK As Boolean
    Dim launchDonate As Boolean
End Structure

''' <summary>
''' The licence component that Form1.SharewareOrRegister creates; Form1 and the Register form
''' share it through this late-bound reference.
''' </summary>
Module AppSentinel
    Public gobjAppSentinel As Object
End Module

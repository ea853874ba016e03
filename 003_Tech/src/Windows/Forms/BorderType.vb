' Border kinds, from none through fixed single and 3D to custom.
Namespace Windows.Forms
    Public Enum BorderType
        None
        FixedSingle
        Fixed3D
        Custom
    End Enum
End Namespace

''' <summary>
''' Index de GetSystemMetrics (user32) utilisés par le programme.
''' </summary>
Public Enum SystemMetric As Integer
    SM_DIGITIZER = 94
End Enum

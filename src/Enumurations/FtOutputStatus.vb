' Names two output statuses as unsigned codes, Motor being 1 and Output 0.
Namespace Enumurations

Public Enum FtOutputStatus As UInteger
    Motor = 1
    Output = 0
End Enum
End Namespace

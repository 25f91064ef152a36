' Holds kernel, log and error-handler references shared across this assembly.
Option Strict Off
Option Explicit On
Imports PWID

Friend Module modGlobalVariables
    Public PWBO As IPACTwareKernel
    Public PWBOLog As IPACTwareLog
    Public PWBOError As IPACTwareErrorHandler
End Module

Friend Module Environment
End Module

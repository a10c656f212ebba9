' Holds one shared MyDictionary instance as a public module field.
Partial Module mdlLEDom

    Public MANUAL As New MyDictionary
End Module

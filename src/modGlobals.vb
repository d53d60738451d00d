''' <summary>
''' Shared application objects that Main creates and the rest of the program reads.
''' </summary>
Module modGlobals

    Public Settings As clsSettings
    Public DataStore As clsDataStore
    Public ImageStore As clsImageStore
    Public ImageCapture As frmImageDisplay
    Public WeightScale As clsScale

End Module

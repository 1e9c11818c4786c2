Option Strict On

Namespace NORLANIA.MAP.Common

    ''' <summary>A data set the program keeps in a file: its schema version and default file.</summary>
    Public Interface IMAPDataSet
        ReadOnly Property DataSchemaVersion As Integer
        ReadOnly Property DefaultPersistenceLocation As String
        ReadOnly Property DefaultPersistenceName As String
    End Interface

End Namespace

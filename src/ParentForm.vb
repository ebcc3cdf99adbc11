''' <summary>
''' Values the main window shares with its screens.
''' </summary>
Module ParentForm
    ''' <summary>
    ''' When the sound file programming started (TimeOfDay), for the total time and the average.
    ''' </summary>
    Public g_StartSendTime As Date
End Module

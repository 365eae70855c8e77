' Stand-in for winmm.dll's waveOutGetVolume and waveOutSetVolume (the sound device), which this
' machine lacks. It keeps the wave mapper's volume for the process, both channels in one Integer as
' winmm does, starting at full volume.
Module WaveOut

    Private volume As Integer = &HFFFFFFFF

    Public Function waveOutGetVolume(ByVal uDeviceID As Integer, ByRef lpdwVolume As Integer) As Integer
        lpdwVolume = volume
        Return 0
    End Function

    Public Function waveOutSetVolume(ByVal uDeviceID As Integer, ByVal dwVolume As Integer) As Integer
        volume = dwVolume
        Return 0
    End Function

End Module

Namespace DSMP3Encoder

    ''' <summary>
    ''' Channel mode of an MP3 encode, numbered as in lame's encoder DLL interface, so a new
    ''' setting (0) is STEREO. lame takes it as -m s, -m j or -m m.
    ''' </summary>
    Public Enum MP3_MODE
        STEREO = 0
        JOINT_STEREO = 1
        MONO = 3
    End Enum

    ''' <summary>
    ''' Quality preset of an MP3 encode, numbered as in lame's encoder DLL interface, so a new
    ''' setting (0) is LQP_NORMAL_QUALITY.
    ''' </summary>
    Public Enum MP3_QUALITY_PRESET
        LQP_NORMAL_QUALITY = 0
        LQP_HIGH_QUALITY = 2
        LQP_VERYHIGH_QUALITY = 5
        LQP_CD = 9000
    End Enum

End Namespace

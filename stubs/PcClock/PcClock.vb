Option Strict Off
Option Explicit On

''' <summary>
''' Stand-in for the PC clock that Visual Basic's TimeOfDay setter sets (SYNC_TIME sets it from the
''' GPS in WhaleTrack.SentencesNetworkKestrel.vb). Mono cannot set the clock, and this machine's
''' clock is left as it is: the setter keeps the time of day it was given. Reading TimeOfDay is Visual Basic's own. Compiled
''' into WhaleTrack, whose unqualified TimeOfDay binds to this module ahead of Microsoft.VisualBasic's.
''' </summary>
Module PcClock

    ''' <summary>The time of day the program last set.</summary>
    Public SetTime As Date

    Public Property TimeOfDay() As Date
        Get
            Return DateAndTime.TimeOfDay
        End Get
        Set(ByVal value As Date)
            SetTime = value
        End Set
    End Property

End Module

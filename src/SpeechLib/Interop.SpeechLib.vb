' Declares local COM interop types for the speech library: a token interface that exposes only its
' description call, and the flags enum for speaking. Each type is matched to its COM original by
' GUID or type identifier.
Option Strict Off
Option Explicit On
Imports DraraLia
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Namespace Global.SpeechLib
	<ComImport(), Guid("C74A3ADC-B727-4500-A84A-B526721C8B8C"), TypeIdentifier()> Public Interface ISpeechObjectToken
		<DispId(4), MethodImpl(MethodImplOptions.InternalCall)> Function GetDescription(<[In]()> Optional ByVal Locale As Integer = 0) As <MarshalAs(UnmanagedType.BStr)> String
	End Interface

	<TypeIdentifier("c866ca3a-32f7-11d2-9602-00c04f8ee628", "SpeechLib.SpeechVoiceSpeakFlags")>
	Public Enum SpeechVoiceSpeakFlags
    SVSFDefault = 0
    SVSFlagsAsync = 1
    SVSFPurgeBeforeSpeak = 2
    SVSFIsFilename = 4
    SVSFIsXML = 8
    SVSFIsNotXML = 16
    SVSFPersistXML = 32
    SVSFNLPSpeakPunc = 64
    ''' <summary>
    ''' SVSFNLPMask has the same value, 64, as SVSFNLPSpeakPunc, because the mask covers that single
    ''' bit.
    ''' </summary>
    SVSFNLPMask = 64
    ''' <summary>
    ''' -128 sets every bit above the low seven, so it is the complement of SVSFVoiceMask (127).
    ''' </summary>
    SVSFUnusedFlags = -128
    SVSFVoiceMask = 127
End Enum
End Namespace

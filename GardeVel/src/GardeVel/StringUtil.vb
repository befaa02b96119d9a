Namespace GardeVel
''' <summary>
''' The library's hidden strings are not decoded here: this member exists so that the build
''' passes, and every call ends in NotSupportedException.
''' </summary>
Friend Module StringUtil
	Public Function DecodeBase64Unicode(ByVal strEncoded As String) As String
		Throw New NotSupportedException("Hidden strings are not decoded in this build.")
	End Function
End Module
End Namespace

''' <summary>
''' Database states.
''' </summary>
Public Enum DbStatus
	Empty
	Stopped
	Started
	Paused
	Corrupted
	Uncontactable
	Uninitialised
	Disabled
End Enum

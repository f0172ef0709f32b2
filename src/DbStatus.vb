''' <summary>
''' Database states; members take implicit values 0 through 7 in order.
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

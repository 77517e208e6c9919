''' <summary>
''' Expected call order is StartTicking, then any number of Tick calls, then EndTicking.
''' </summary>
Public Interface IProgressTicker

	'calls where the progressBarSignal will be instantiated, value to 0 and visibility set to Visible
	Sub StartTicking()

	'calls where the progressBarSignal will iterate
	Sub Tick()

	'calls where the progressBarSignal will reach the end
	Sub EndTicking()

End Interface

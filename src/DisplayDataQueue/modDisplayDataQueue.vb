Imports YCC_Trainer.frmDebug
Namespace DisplayDataQueue
Public Class modDisplayDataQueue
	Private _iCurrentPosition As Integer
	Private _uQueue As uDispalyData()
	Private _iQueueSize As Integer

	Public Event queueChanged(ByVal uQueue() As uDispalyData)

	Public Sub New(ByVal iQueueSize As Integer)
		ReDim _uQueue(iQueueSize - 1)
		_iQueueSize = iQueueSize
	End Sub

	Public Sub add(ByVal displayData As uDispalyData)
		'Add an item to the queue
		_uQueue(_iCurrentPosition) = displayData
		incrementPosition()

		RaiseEvent queueChanged(list)
	End Sub

	Private Sub incrementPosition()
		' Wrapping to slot 0 makes the next add overwrite the oldest entry.
		If _iCurrentPosition = _iQueueSize - 1 Then
			_iCurrentPosition = 0
		Else
			_iCurrentPosition += 1
		End If
	End Sub

	Public Function list() As uDispalyData()
		'Return the list with the freshest at the end of the array
		Dim uList(_iQueueSize - 1) As uDispalyData
		' Starting at the next write slot reads the oldest entry first; until the buffer wraps,
		' unfilled slots come first.
		Dim iWorkingPosition As Integer = _iCurrentPosition
		For i As Integer = 0 To _iQueueSize - 1
			uList(i) = _uQueue(iWorkingPosition)
			If iWorkingPosition = _iQueueSize - 1 Then
				iWorkingPosition = 0
			Else
				iWorkingPosition += 1
			End If
		Next

		Return uList
	End Function

	''' <summary>
	''' Takes the position in age order, oldest first, as the lists show the filled entries.
	''' </summary>
	Public Function getElement(ByVal iIndex As Integer) As uDispalyData
		' Until the buffer wraps the oldest entry is in slot 0; after that, in the next write slot.
		If _uQueue(_iCurrentPosition).strSummery Is Nothing Then Return _uQueue(iIndex)
		Return _uQueue((_iCurrentPosition + iIndex) Mod _iQueueSize)
	End Function

End Class
End Namespace

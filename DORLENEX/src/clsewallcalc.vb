''' <summary>
''' Pairs two records of qa, hei and beta. Nau returns the first record's qa·hei·(1−beta) minus the
''' second's, and Nad returns the second's qa·hei·beta minus the first's.
''' </summary>
Public Class clsewallcalc
	Structure clmew
		Dim ew1, ew2 As ew
		Private Function Nau() As Single
			Dim wk1 = ew1.qa * ew1.hei * (1.0F - ew1.beta)
			Dim wk2 = ew2.qa * ew2.hei * (1.0F - ew2.beta)
			Return wk1 - wk2
		End Function
		Private Function Nad() As Single
			Dim wk1 = ew1.qa * ew1.hei * ew1.beta
			Dim wk2 = ew2.qa * ew2.hei * ew2.beta
			Return -wk1 + wk2
		End Function

	End Structure
	Structure ew
		Dim qa As Single
		Dim hei As Single
		Dim beta As Single
	End Structure

End Class

Option Strict Off
Option Explicit On

Imports PelsaVex.Uteis

Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO
Imports System.IO

Imports System.Drawing.Drawing2D

Imports LorlaRel.NDK

Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Imports Newtonsoft.Json
Imports Microsoft.VisualBasic
Imports System.Math

Partial Public Module modRotinasAcquaNetComum

	''' <summary>
	''' Writes the model's .mls input file in a fixed order of sections and records. Returns True
	''' when the file is written, or False after showing the error.
	''' </summary>
	Private Function AcqGravaArqDadosOOK(ByVal QualRodada As Integer, ByVal NumMaxPto As Integer, ByVal NumMaxLnk As Integer, ByVal Fr As frmCalculo, ByVal TotPto As Integer, ByVal TotLnk As Integer, ByVal TotRes As Integer, ByVal TotDem As Integer, ByVal TotPas As Integer, ByVal TotRsl As Integer) As Boolean

		Dim StArqDados As String = Nothing
		Dim ArqDadosSt As StreamWriter = Nothing

		Dim Ptr As Integer
		Dim Alguma, Algum As Boolean
		Dim DurIni, DurFim As Integer
		Dim i, I1, J1, J2, K1 As Integer
		Dim Soma As Single
		Dim VazPtoLnk() As Single

		' Fills TxtIdioma, which the progress labels and the error message read by index.
		AcqMontaIdioma()
		' First month of this run. For example, run 2 gives month 13.
		DurIni = (QualRodada - 1) * 12 + 1
		' With 5 years, run 2 covers months 13 to 72. AcqHorizonte is used instead when
		' AcqTipoSimul is not 0.
		If AcqTkG.AcqTipoSimul = 0 Then
			DurFim = DurIni + AcqTkG.AcqDuracao * 12 - 1
		Else
			DurFim = DurIni + AcqTkG.AcqHorizonte * 12 - 1
		End If

		Try
			' Takes the project name minus its last four characters and adds ".mls". A name
			' shorter than four characters throws, and the function then returns False.
			StArqDados = AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".mls"
			' Replaces any file already at this path.
			ArqDadosSt = New StreamWriter(StArqDados)
			'Entra com o número máximo de patamares
			If AcqTkG.AcqTipoSimul = 0 Then
				' Progress text is shown only when AcqTipoSimul is 0.
				Fr.lblCalculo.Text = TxtIdioma(23)
				Fr.Refresh()
			End If
			ArqDadosSt.WriteLine(3)

			'Entra com o número de tipos de dia
			ArqDadosSt.WriteLine(1)

			'Entra com O total de estágios
			If AcqTkG.AcqOptCalc = 0 Then
				ArqDadosSt.WriteLine(1)
			Else
				ArqDadosSt.WriteLine(AcqTkG.AcqNumEH)
			End If

			'entra com a frontteira estágio/hidrológico
			If AcqTkG.AcqOptCalc = 0 Then
				' Without hydrologic stations, a single boundary of 100 is written.
				ArqDadosSt.WriteLine((100))
			Else
				For i = 1 To AcqTkG.AcqNumEH
					ArqDadosSt.WriteLine(AcqDadNEh(i).AcqFrontEH)
				Next i
			End If
			' ********************************************************************************************
			' ********************************************************************************************
			' ********************************************************************************************
			ArqDadosSt.WriteLine("///////////////")
			If AcqTkG.AcqTipoSimul = 0 Then
				Fr.lblCalculo.Text = TxtIdioma(24)
				Fr.Refresh()
			End If
			ArqDadosSt.WriteLine(TotPto)

			' ********************************************************************************************
			' ********************************************************************************************
			' ********************************************************************************************
			' Entra com o número de links
			ArqDadosSt.WriteLine(TotLnk)

			' Entra com o número de reservatórios
			If AcqModelo = AcqMod.AcqModIrriga Then
				' In the irrigation model TotRsl is counted with the reservoirs, otherwise with
				' the demands, so both lines together always total TotRes + TotDem + TotRsl.
				ArqDadosSt.WriteLine(TotRes + TotRsl)
			Else
				ArqDadosSt.WriteLine(TotRes)
			End If

			' Entra com o número de estações hidrológicas
			ArqDadosSt.WriteLine(0)

			' Entra com o número de demandas máximas
			If AcqModelo = AcqMod.AcqModIrriga Then
				ArqDadosSt.WriteLine(TotDem)
			Else
				ArqDadosSt.WriteLine(TotDem + TotRsl)
			End If

			' Entra com o número de passos de cálculo
			ArqDadosSt.WriteLine(TotPas)
			' ********************************************************************************************
			' ********************************************************************************************
			' ********************************************************************************************

			' ********************************************************************************************
			' ********************************************************************************************
			' ********************************************************************************************
			' Entra com o número de pontos
			Ptr = 0
			' A point counts once if any month in this run has a positive natural flow. Exit For
			' stops it from being counted twice.
			For I1 = 1 To NumMaxPto
				Soma = 0
				For J1 = DurIni To DurFim
					If AcqDadNPtoDur(I1, J1).AcqVazNat > 0 Then
						Soma = AcqDadNPtoDur(I1, J1).AcqVazNat
						Ptr = Ptr + 1
						Exit For
					End If
				Next J1
				' A consumption point with no natural flow still counts if any release step over
				' the whole horizon is positive.
				If Soma = 0 And AcqDadNPto(I1).AcqTipo = AcqTipPto.AcqPtoConsumoHid Then
					If AcqTkG.AcqTipoSimul = 0 Then
						For J1 = 1 To AcqTkG.AcqDuracao * 12
							If AcqDadNPtoDurHoriz(I1, J1).AcqPasLanc > 0 Then
								Ptr = Ptr + 1
								Exit For
							End If
						Next J1
					Else
						For J1 = 1 To AcqTkG.AcqHorizonte * 12
							If AcqDadNPtoDurHoriz(I1, J1).AcqPasLanc > 0 Then
								Ptr = Ptr + 1
								Exit For
							End If
						Next J1
					End If
				End If
			Next
			ArqDadosSt.WriteLine(Ptr)

			' Entra com o número de links
			Ptr = 0
			For I1 = 1 To NumMaxLnk
				If AcqDadNLnk(I1).AcqCoef > 0 Then
					Ptr = Ptr + 1
				End If
			Next I1
			ArqDadosSt.WriteLine(Ptr)

			' Entra com o número de irrigações
			If AcqTkG.AcqOptCalc = 0 Then
				' With AcqOptCalc 0, the irrigation count is the link total.
				ArqDadosSt.WriteLine(TotLnk)
			Else
				ArqDadosSt.WriteLine(0)
			End If


			' Entra com o número de reservatórios equivalentes
			ArqDadosSt.WriteLine(0)

			ArqDadosSt.WriteLine("///////////////")
			If AcqTkG.AcqTipoSimul = 0 Then
				Fr.lblCalculo.Text = TxtIdioma(25)
				Fr.Refresh()
			End If

			'Entra com o número de estágio de controle
			ArqDadosSt.WriteLine(1)

			'Entra com o número de decompos por estágio de controle
			If AcqTkG.AcqTipoSimul = 0 Then
				ArqDadosSt.WriteLine(AcqTkG.AcqDuracao)
			Else
				ArqDadosSt.WriteLine(AcqTkG.AcqHorizonte)
			End If

			'Entra com o número de patamares
			ArqDadosSt.WriteLine(1)

			ArqDadosSt.WriteLine("///////////////")
			' Ponto Hidro
			For I1 = 1 To NumMaxPto
				If AcqDadNPto(I1).AcqTipo = AcqTipPto.AcqPtoReservotio Then
					If AcqTkG.AcqTipoSimul = 0 Then
						Fr.lblCalculo.Text = TxtIdioma(26) & AcqDadNPto(I1).AcqNome
						Fr.Refresh()
					End If

					' Entra com o número do ponto
					ArqDadosSt.WriteLine(AcqRetNumPtoArqDados(I1, TotPto))

					' Entra com o nome
					ArqDadosSt.WriteLine(AcqDadNPto(I1).AcqNome)

					' Entra com a lógica de inicialzação do vetor duracao x no da usina
					ArqDadosSt.WriteLine(".FALSE.")

					' Entar com o vetor da duracao x numero usina
					Alguma = False
					' This only sets the flag. When it is set, every month in the window is
					' written, zeros included.
					For J1 = DurIni To DurFim
						If AcqDadNPtoDur(I1, J1).AcqVazNat > 0 Then
							Alguma = True
							Exit For
						End If
					Next J1

					If Alguma Then
						ArqDadosSt.WriteLine(".TRUE.")
						For J1 = DurIni To DurFim
							ArqDadosSt.WriteLine(AcqDadNPtoDur(I1, J1).AcqVazNat)
						Next J1
					Else
						ArqDadosSt.WriteLine(".FALSE.")
					End If

					' Entra com a lógica de inicialização da vazão de subsistema
					If AcqDadNPto(I1).AcqSubsist = 0 Then
						ArqDadosSt.WriteLine(".FALSE.")
					Else
						ArqDadosSt.WriteLine(".TRUE.")
					End If

					' Entra com o número de pontos de paridade
					' Entra com o valor dos pontos de paridades dos reservatórios equivalentes e
					If AcqTkG.AcqOptCalc = 0 Then
						' One priority per hydrologic station. With AcqOptCalc 0, only station 1
						' is written.
						ArqDadosSt.WriteLine(AcqDadNPtoNEh(I1, 1).AcqPriorVmeta)
					Else
						For J1 = 1 To AcqTkG.AcqNumEH
							ArqDadosSt.WriteLine(AcqDadNPtoNEh(I1, J1).AcqPriorVmeta)
						Next J1
					End If

					'entra com o da curva cota x area x volume
					ArqDadosSt.WriteLine(AcqRetNumPtoArqDados(I1, TotPto))

					' volume mínimo
					ArqDadosSt.WriteLine(AcqDadNPto(I1).AcqVolMin)

					' volume máximo
					ArqDadosSt.WriteLine(AcqDadNPto(I1).AcqVolMax)

					' volume inicial
					ArqDadosSt.WriteLine(AcqDadNPto(I1).AcqVolIni)

					' Entra com o numero de pontos da curva cota x area x volume
					If AcqDadNPto(I1).AcqNRowCAV = 0 Then
						' An empty curve is written as one row of zeros, so the row count still
						' matches the three columns.
						ArqDadosSt.WriteLine(1)
						ArqDadosSt.WriteLine(0)
						ArqDadosSt.WriteLine(0)
						ArqDadosSt.WriteLine(0)
					Else
						ArqDadosSt.WriteLine(AcqDadNPto(I1).AcqNRowCAV)

						' Values are written column by column: all elevations, then all areas,
						' then all volumes.
						For J1 = 1 To AcqDadNPto(I1).AcqNRowCAV
							ArqDadosSt.WriteLine(AcqDadNPtoNCAV(I1, J1).AcqCota)
						Next J1

						For J1 = 1 To AcqDadNPto(I1).AcqNRowCAV
							ArqDadosSt.WriteLine(AcqDadNPtoNCAV(I1, J1).AcqArea)
						Next J1

						For J1 = 1 To AcqDadNPto(I1).AcqNRowCAV
							ArqDadosSt.WriteLine(AcqDadNPtoNCAV(I1, J1).AcqVolume)
						Next J1
					End If
					' Entra com as evaporações mensais
					For J1 = 1 To 12
						' Always 12 values, taken from calendar months and not from the run
						' window.
						ArqDadosSt.WriteLine(AcqDadNPtoDur12(I1, J1).AcqEvap)
					Next

					' Entra com a vmeta para a simulação sem separação de estação hidrológica
					If AcqTkG.AcqOptCalc = 0 Then
						ArqDadosSt.WriteLine(".TRUE.")
						If AcqTkG.AcqTipoSimul = 0 Then
							For J1 = 1 To AcqTkG.AcqDuracao * 12
								' The target is written as a percent, so 0.75 becomes 75. The
								' index runs from horizon month 1 and is not offset by DurIni.
								ArqDadosSt.WriteLine(AcqDadNPtoNEhDurHoriz(I1, 1, J1).AcqVmeta * 100)
							Next J1
						Else
							For J1 = 1 To AcqTkG.AcqHorizonte * 12
								ArqDadosSt.WriteLine(AcqDadNPtoNEhDurHoriz(I1, 1, J1).AcqVmeta * 100)
							Next J1
						End If
					Else
						ArqDadosSt.WriteLine(".FALSE.")
						'vmeta para a simulação com separação de estação hidrológica
						For J2 = 1 To AcqTkG.AcqNumEH
							For J1 = 1 To 12
								' Gives AcqNumEH times 12 values, one year for each station.
								ArqDadosSt.WriteLine(AcqDadNPtoNEhDurHoriz(I1, J2, J1).AcqVmeta * 100)
							Next J1
						Next J2
					End If
					ArqDadosSt.WriteLine("///////////////")
				End If
			Next I1

			' Ponto Consumo
			For I1 = 1 To NumMaxPto
				If AcqDadNPto(I1).AcqTipo = AcqTipPto.AcqPtoDemandaAbast Then
					If AcqTkG.AcqTipoSimul = 0 Then
						Fr.lblCalculo.Text = TxtIdioma(27) & AcqDadNPto(I1).AcqNome
						Fr.Refresh()
					End If

					' Entra com o número do ponto
					ArqDadosSt.WriteLine(AcqRetNumPtoArqDados(I1, TotPto))

					' Entra com o nome
					ArqDadosSt.WriteLine(AcqDadNPto(I1).AcqNome)

					' Entra com a lógica da duração x vazão natural
					ArqDadosSt.WriteLine(".FALSE.")

					' Entra com o vetor duração x vazão natural
					Alguma = False
					For J1 = DurIni To DurFim
						If AcqDadNPtoDur(I1, J1).AcqVazNat > 0 Then
							Alguma = True
							Exit For
						End If
					Next J1

					If Alguma Then
						ArqDadosSt.WriteLine(".TRUE.")
						For J1 = DurIni To DurFim
							ArqDadosSt.WriteLine(AcqDadNPtoDur(I1, J1).AcqVazNat)
						Next J1
					Else
						ArqDadosSt.WriteLine(".FALSE.")
					End If

					' Entra com o valores de prioridade de demanda para os reservatórios equivalentes ou para sem reservatorios equivalentes
					If AcqTkG.AcqOptCalc = 0 Then
						ArqDadosSt.WriteLine(AcqDadNPtoNEh(I1, 1).AcqPriorDem)
					Else
						For J1 = 1 To AcqTkG.AcqNumEH
							ArqDadosSt.WriteLine(AcqDadNPtoNEh(I1, J1).AcqPriorDem)
						Next J1
					End If

					' Entra com a demanda para a simulação sem separação de estação hidrológica
					If AcqTkG.AcqOptCalc = 0 Then
						ArqDadosSt.WriteLine(".TRUE.")
						If AcqTkG.AcqTipoSimul = 0 Then
							For J1 = 1 To AcqTkG.AcqDuracao * 12
								ArqDadosSt.WriteLine(AcqDadNPtoNEhDurHoriz(I1, 1, J1).AcqDem)
							Next J1
						Else
							For J1 = 1 To AcqTkG.AcqHorizonte * 12
								ArqDadosSt.WriteLine(AcqDadNPtoNEhDurHoriz(I1, 1, J1).AcqDem)
							Next J1
						End If
					Else
						' Entra com a demanda para a simulação com separação de estação hidrológica
						ArqDadosSt.WriteLine(".FALSE.")
						For J2 = 1 To AcqTkG.AcqNumEH
							For J1 = 1 To 12
								ArqDadosSt.WriteLine(AcqDadNPtoNEhDurHoriz(I1, J2, J1).AcqDem)
							Next J1
						Next J2
					End If

					' Entra com o número de nós a montante
					Ptr = 0
					' Counts the up to three upstream entries that have a node number.
					For J1 = 1 To 3
						If AcqDadNPtoNLanc(I1, J1).AcqNumNoLanc > 0 Then
							Ptr = Ptr + 1
						End If
					Next J1

					If Ptr > 0 Then
						ArqDadosSt.WriteLine(Ptr)

						' Only the first Ptr slots are read, so filled entries have to start at
						' slot 1 with no gaps.
						For J1 = 1 To Ptr
							ArqDadosSt.WriteLine(AcqRetNumPtoArqDados(AcqDadNPtoNLanc(I1, J1).AcqNumNoLanc, TotPto))
						Next J1

						' Entra com a percetagem de vazão lançada
						For J1 = 1 To Ptr
							' The fraction is written as a percent, so 0.4 becomes 40.
							ArqDadosSt.WriteLine(AcqDadNPtoNLanc(I1, J1).AcqFracLanc * 100)
						Next J1
					Else
						' With no upstream nodes, a 0 count is written and no lists follow.
						ArqDadosSt.WriteLine(0)
					End If
					'tem que deixar o <enter> no arquiv sempre no final de cada entrada.
					ArqDadosSt.WriteLine("///////////////")
				End If
			Next I1

			' Entra com os dados para ser impresso contendo as seguintes informações:
			For I1 = 1 To NumMaxPto
				If AcqDadNPto(I1).AcqTipo = AcqTipPto.AcqPtoConsumoHid Then
					If AcqTkG.AcqTipoSimul = 0 Then
						Fr.lblCalculo.Text = TxtIdioma(28) & AcqDadNPto(I1).AcqNome
						Fr.Refresh()
					End If

					ArqDadosSt.WriteLine(AcqRetNumPtoArqDados(I1, TotPto))

					ArqDadosSt.WriteLine(AcqDadNPto(I1).AcqNome)

					Alguma = False
					' Gives indices 0 to N, where N is the number of months in the window. Index 0
					' is unused and the data starts at 1.
					ReDim VazPtoLnk(DurFim - DurIni + 1)
					K1 = 0
					For J1 = DurIni To DurFim
						K1 = K1 + 1
						VazPtoLnk(K1) = AcqDadNPtoDur(I1, J1).AcqVazNat
					Next J1

					' Adds the releases month by month. The bound equals N because DurFim was set
					' from the same duration at the top.
					If AcqTkG.AcqTipoSimul = 0 Then
						For J1 = 1 To AcqTkG.AcqDuracao * 12
							VazPtoLnk(J1) = VazPtoLnk(J1) + AcqDadNPtoDurHoriz(I1, J1).AcqPasLanc
						Next J1
					Else
						For J1 = 1 To AcqTkG.AcqHorizonte * 12
							VazPtoLnk(J1) = VazPtoLnk(J1) + AcqDadNPtoDurHoriz(I1, J1).AcqPasLanc
						Next J1
					End If

					For J1 = 1 To DurFim - DurIni + 1
						If VazPtoLnk(J1) > 0 Then
							Alguma = True
							Exit For
						End If
					Next J1

					' The flag is set when natural flow plus releases is positive in any month.
					If Alguma Then
						ArqDadosSt.WriteLine(".TRUE.")
						For J1 = 1 To DurFim - DurIni + 1
							ArqDadosSt.WriteLine(VazPtoLnk(J1))
						Next J1
					Else
						ArqDadosSt.WriteLine(".FALSE.")
					End If

					ArqDadosSt.WriteLine("///////////////")
				End If
			Next I1

			' Entra com a demanda por estaçao do hidrologico
			For I1 = 1 To NumMaxLnk
				' A link record is written only for links that have a start point.
				If AcqDadNLnk(I1).AcqPtoIni > 0 Then
					If AcqTkG.AcqTipoSimul = 0 Then
						Fr.lblCalculo.Text = TxtIdioma(29) & AcqDadNLnk(I1).AcqNome
						Fr.Refresh()
					End If

					ArqDadosSt.WriteLine(AcqRetNumLnkArqDados(I1, TotLnk))

					ArqDadosSt.WriteLine(AcqRetNumPtoArqDados(AcqDadNLnk(I1).AcqPtoIni, TotPto))
					ArqDadosSt.WriteLine(AcqRetNumPtoArqDados(AcqDadNLnk(I1).AcqPtoFim, TotPto))

					' Entra com o coeficiente de rendimento
					ArqDadosSt.WriteLine(AcqDadNLnk(I1).AcqCoef * 100)

					' Entar com o valor da vazão mínima
					ArqDadosSt.WriteLine(AcqDadNLnk(I1).AcqCmin)

					' Entra com o valor da vazão máxima
					If AcqTkG.AcqOptCalc = 0 Then
						ArqDadosSt.WriteLine(".TRUE.")
						If AcqTkG.AcqTipoSimul = 0 Then
							For J1 = 1 To AcqTkG.AcqDuracao * 12
								' Like the targets, maximum capacity is indexed from horizon month
								' 1.
								ArqDadosSt.WriteLine(AcqDadNLnkNEhDurHoriz(I1, 1, J1).AcqCmax)
							Next J1
						Else
							For J1 = 1 To AcqTkG.AcqHorizonte * 12
								ArqDadosSt.WriteLine(AcqDadNLnkNEhDurHoriz(I1, 1, J1).AcqCmax)
							Next J1
						End If
					Else
						ArqDadosSt.WriteLine(".FALSE.")
						For J2 = 1 To AcqTkG.AcqNumEH
							For J1 = 1 To 12
								ArqDadosSt.WriteLine(AcqDadNLnkNEhDurHoriz(I1, J2, J1).AcqCmax)
							Next J1
						Next J2
					End If

					' Entra com a lógica do custo
					ArqDadosSt.WriteLine(".FALSE.")

					' Entra com o valor do custo da irrigação
					ArqDadosSt.WriteLine(AcqDadNLnk(I1).AcqCost)

					ArqDadosSt.WriteLine("///////////////")
				End If
			Next I1

			' ********************************************************************************************
			' ********************************************************************************************
			' ********************************************************************************************
			ArqDadosSt.Close()
			ArqDadosSt = Nothing
			AcqGravaArqDadosOOK = True
		Catch ex As Exception
			' The message names this function, then the function returns False.
			MessageBox.Show(TxtIdioma(0) & " AcqGravaArqDadosOOK." & System.Environment.NewLine & ex.Message, _
			"PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
			If ArqDadosSt IsNot Nothing Then ArqDadosSt.Close()
			AcqGravaArqDadosOOK = False
			Exit Function
		End Try

	End Function


End Module

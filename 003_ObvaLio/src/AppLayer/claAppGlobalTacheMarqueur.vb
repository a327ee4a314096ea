' Raises or clears reception-date alerts on tasks from their mandatory reception markers.
' SetAlerte_Marqueurs_Ens_Taches passes each current task row to SetAlerte_Marqueurs. That method
' sets each marker's alert on TACHE_MARQUEUR, adds or removes the matching task alert through the
' planning, and rolls the result into the task's NUM_ALERTE_MARQUEURS. All data is read and
' written through the datasets of the shared pc_oPlanning.
Imports ObvaLio
Imports ObvaLio.dsTache1


Namespace ObvaLio.AppLayer
	Public Class claAppGlobalTacheMarqueur : Inherits claAppRoot


		Private pc_oPlanning As claAppPlanning
		Private pc_Nofichier As String = ""

		Private m_arrMarqueurReception() As dsConfigMarqueur0.CONFIG_MARQUEURRow
		''' <summary>
		''' Filled here but reloaded at the start of every SetAlerte_Marqueurs call, so that call
		''' sees the current marker configuration.
		''' </summary>
		Private m_arrMarqueurReceptionObli() As dsConfigMarqueur0.CONFIG_MARQUEURRow

		Public Sub New(ByRef p_oBag As claBag, ByRef p_oPlanning As claAppPlanning)
			MyBase.New(p_oBag)
			pc_oPlanning = p_oPlanning
			m_arrMarqueurReception = pc_oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.GetMarqueursReception(False)
			m_arrMarqueurReceptionObli = pc_oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.GetMarqueursReception(True)
		End Sub

		Public Sub SetAlerte_Marqueurs_Ens_Taches()
			For Each rowTache As dsTache1.TACHERow In pc_oPlanning.dsTache.TACHE.Select("", "", System.Data.DataViewRowState.CurrentRows)
				If rowTache.RowState <> DataRowState.Deleted Then
					SetAlerte_Marqueurs(rowTache)
				End If
			Next
		End Sub

		Public Function SetAlerte_Marqueurs(ByRef p_rowTache As dsTache1.TACHERow) As Boolean
			Dim NumAlerteGlobale As Short = 0
			Dim bModifie As Boolean = False

			m_arrMarqueurReceptionObli = pc_oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.GetMarqueursReception(True)
			' When the configuration yields Nothing, no marker can alert, so only the task total
			' is reset to 0.
			If m_arrMarqueurReceptionObli Is Nothing Then
				If p_rowTache.NUM_ALERTE_MARQUEURS <> 0 Then
					p_rowTache.NUM_ALERTE_MARQUEURS = 0
					bModifie = True
				End If
				Return bModifie
			End If

			For Each rowMarqueur As dsConfigMarqueur0.CONFIG_MARQUEURRow In m_arrMarqueurReceptionObli
				'Recherche si existance du marqueur pour cette tache
				Dim rowTacheMarqueur As dsTache1.TACHE_MARQUEURRow
				rowTacheMarqueur = pc_oPlanning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(p_rowTache.ID_TACHE, rowMarqueur.NUM_MARQUEUR)

				If Not rowTacheMarqueur Is Nothing Then
					Dim NumAlerteFinal As Short = 0
					If rowTacheMarqueur.FLAG_ACTIF Then
						' Example: an active marker with nothing received (RECEPTION_ELEMENT 0)
						' and a planned reception date of yesterday gets NumAlerteFinal 1, and as
						' the first alert it sets NumAlerteGlobale to 1. A null planned date never
						' alerts.
						If rowTacheMarqueur.RECEPTION_ELEMENT = 0 Then
							If Not rowTacheMarqueur.IsDATE_RECEPTION_PREVUENull _
							 AndAlso rowTacheMarqueur.DATE_RECEPTION_PREVUE < pc_oPlanning.SysRegistre.GetDateNow(False) Then
								NumAlerteFinal = 1
								If NumAlerteGlobale = 0 Then
									NumAlerteGlobale = NumAlerteFinal
								End If
							End If
						End If
					End If
					' bModifie tracks only changes to alert numbers on rows, not the alert records
					' added or removed below.
					If rowTacheMarqueur.NUM_ALERTE_MARQUEUR <> NumAlerteFinal Then
						rowTacheMarqueur.NUM_ALERTE_MARQUEUR = NumAlerteFinal
						bModifie = True
					End If
					If NumAlerteFinal <> 0 Then
						With pc_oPlanning
							If .Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MARQ_Notification_Date_Recep, rowMarqueur.NUM_MARQUEUR, True, False) Then
							End If
						End With
					Else
						pc_oPlanning.Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MARQ_Notification_Date_Recep, rowMarqueur.NUM_MARQUEUR, True)
					End If
				End If
			Next

			' The task total is written only when some marker row changed in this call, and that
			' same flag is returned.
			If bModifie Then
				If p_rowTache.NUM_ALERTE_MARQUEURS <> NumAlerteGlobale Then
					p_rowTache.NUM_ALERTE_MARQUEURS = NumAlerteGlobale
				End If
			End If

			Return bModifie
		End Function

	End Class
End Namespace

namespace obvalio.vsordo3
{
   /// <summary>
   /// Classe permettant la résolution de l'ordonnancement FJSSP avec recherche tabou simple<br/>
   /// Tabou simple : pas de mémoire à long terme, ni représentation de solutions
   /// </summary>
   public class cla_ts 
   {
      #region Attributs

      /// <summary>
      /// Problème d'ordonnancement formulé avec objectifs combinés
      /// </summary>
      internal cla_fjssp solutionCourante; // courant

      /// <summary>
      /// Meilleure solution trouvée jusqu'à présent
      /// </summary>
      internal cla_fjssp meilleureSolution; //best

      /// <summary>
      /// Valeur de la meilleure de la fonction objectif combinée jusqu'à présent
      /// </summary>
      private double valMeilleure;

      /// <summary> Paramètres des poids de la fonction objectif combinée </summary>
      internal double[] poidsCriteres;
      
      /// <summary>
      /// Liste Taboue des atributs des mouvements s'étant déroulés lors des itérations précédentes
      /// </summary>
      private ListeTabou listeTaboue;

      /// <summary> Compteur du nombre d'itérations successives sans amélioration (minimisation des objectif combiné)  </summary>
      private int nbIterSansAmelioration;

      /// <summary> Nombre maximal d'itérations sans amélioration et nombre maximal d'itérations </summary>
      public int nbIterSansAmeliorationMax, nbIterMax;
      private cla_interface interf;

      /// <summary> Booléen indiquant si la phase de diversification a été lancée </summary>
      private bool diversification;

      /// <summary> Poids aléatoires des objectifs lors de la diversification </summary>
      private double[] poidsDiv;

      /// <summary> Tableau des "n" meilleures solutions de la TS </summary>
      private cla_fjssp[] meilleuresSolutions;

      /// <summary> Tableau des valeurs des "n" meilleures solutions de la TS </summary>
      private double[] valeursMeilleuresSolutions;

      /// <summary> Générateur de nombre aléatoire </summary>
      private System.Random aleatoire;

      #endregion
      #region Constructeurs / Destructeurs
      
      /// <summary>
      /// Initialisation des paramètres de l'interface
      /// </summary>
      /// <param name="p_interf">Paramètres de l'interface graphique</param>
      /// <param name="p_fjssp">Problème FJSSP transmis à la recherche tabou</param>
      public cla_ts (cla_interface p_interf, cla_fjssp p_fjssp)
      {
         // solutionCourante is worked on in place: solutionInitiale and every trial move change its operations
         // and machines, so the caller's cla_fjssp is changed too.
         solutionCourante = p_fjssp;
         interf = p_interf;
         valMeilleure = System.Double.PositiveInfinity;

         nbIterSansAmeliorationMax = interf.ts_nbIterSansAmelMax;
         nbIterMax = interf.ts_nbIterMax;

         diversification = false;
         
         // A fixed seed makes the random diversification weights, and so the whole search, repeat
         // identically from run to run on the same data.
         aleatoire = new System.Random(510216);

         // Ten slots are allocated, but the search only fills slot 0 (best solution) and slot 1
         // (best solution that did not beat slot 0).
         meilleuresSolutions = new cla_fjssp[10];
         valeursMeilleuresSolutions = new double[10];
      }


      #endregion
      #region Méthodes publiques

      #region Solution initiale

      /// <summary>
      /// Construction d'une solution initiale par une heuristique de liste
      /// </summary>
      /// <returns>Résultat du calcul des objectifs (0 si la solution est valide)</returns>
      private int solutionInitiale ()
      {
         // Builds a first schedule with a list heuristic. Operations are given a machine, and
         // "prioritaire" operations (bloquee) are reserved on their machine in order of latest start.
         // The loop then repeatedly picks the machine where a ready operation ends earliest and
         // schedules one operation on it. Each machine's planning is reset first, so an earlier
         // planning must not be relied on. Throws cla_ordoException -7 or -1 when a machine has no
         // operation it can take. Otherwise returns the result of calculerResultat(true).
         int i, j, meilleureNorme, opChoisie, choixMachine;
         int[] declenchables;
         int nbDeclenchables;
         int[] posDeclenchable;
         int mac, macSucc, nbMachines, nbPlanifiees, opRetenue, opPrecedente, indPrio;
         int[] dateDispo;
         int[][] dernierEtat;
         int meilleurDebut, nbOpsTriees;
         int[] opsTriees = new int[ solutionCourante.operations.Length ];
         posDeclenchable = new int[ solutionCourante.operations.Length ];
         int tmp;
         int[][] dateLimitePrio, dateFinPrio, indicePrio;
         int[] nbPrio, curseurPrio;
         int curseur;
         bool decaler;
         int dureeReglage, dateFin, dateDebut, dateDebutReglage;
         int[] nbPredRestants = new int[ solutionCourante.operations.Length ];
         cla_operation operation, opVoisine, opPrio;
         cla_machine machine;

         nbMachines = solutionCourante.machines.Length;
         declenchables = new int[ solutionCourante.operations.Length ];
         nbDeclenchables = 0;
         dateDispo = new int[ nbMachines ];
         dernierEtat = new int[ nbMachines ][];
         dateLimitePrio = new int[ nbMachines ][];
         dateFinPrio = new int[ nbMachines ][];
         indicePrio = new int[ nbMachines ][];
         nbPrio = new int[ nbMachines ];
         curseurPrio = new int[ nbMachines ];

         // Réinitialisation des machines
         for (i = 0; i < nbMachines; i++)
         {
            // The working copies dateDispo and dernierEtat start from each machine's own values.
            // They are advanced here without touching the machine until an operation is really
            // added.
            dateDispo[ i ] = solutionCourante.machines[ i ].etat;
            dernierEtat[ i ] = solutionCourante.machines[ i ].opLiees;

            solutionCourante.machines[ i ].charge = 0; // reset du travail
            dateLimitePrio[ i ] = new int[ solutionCourante.operations.Length ];
            dateFinPrio[ i ] = new int[ solutionCourante.operations.Length ];
            indicePrio[ i ] = new int[ solutionCourante.operations.Length ];
            nbPrio[ i ] = 0;
            curseurPrio[ i ] = 0;
            solutionCourante.machines[ i ].nbOperations = 0; // reset planning

            // Copies exactly 20 entries, so opLiees and valeursMsd on every machine must hold at least 20
            // elements.
            for (j = 0; j < 20; j++)
            {
               solutionCourante.machines[ i ].valeursMsd[ j ] = solutionCourante.machines[ i ].opLiees[ j ]; // reset planning pour classe machine : à ne pas supprimer
            }
         }

         // Construction de la liste d'opérations
         nbOpsTriees = 0;
         for (i = 0; i < solutionCourante.operations.Length; i++)
         {
            // Operations with an empty machines list are left out of opsTriees and never get a machine
            // here.
            if (solutionCourante.operations[ i ].machines.Length != 0)
            {
               opsTriees[ nbOpsTriees ] = i;
               nbOpsTriees++;
            }

            // -1 in posDeclenchable means "not yet in declenchables". It keeps an operation from
            // being appended twice to that list.
            posDeclenchable[ i ] = -1;
         }

         // Tri des opérations : nombre de machines possibles, puis ordre décroissant de "poids"
         for (i = 0; i < nbOpsTriees; i++)
         {
            operation = solutionCourante.operations[ opsTriees[ i ] ];
            for (j = i + 1; j < nbOpsTriees; j++)
            {
               opVoisine = solutionCourante.operations[ opsTriees[ j ] ];
               if ((operation.machines.Length > opVoisine.machines.Length) ||
                   (operation.machines.Length == opVoisine.machines.Length &&
                    operation.poids < opVoisine.poids))
               {
                  tmp = opsTriees[ i ];
                  opsTriees[ i ] = opsTriees[ j ];
                  opsTriees[ j ] = tmp;

                  // After a swap, both references are reread so the next comparisons use the
                  // operation now held in slot i, not the one that moved away.
                  operation = solutionCourante.operations[ opsTriees[ i ] ];
                  opVoisine = solutionCourante.operations[ opsTriees[ j ] ];
               }
            }
         }

         // Affectation des opérations à leur machine
         for (i = 0; i < nbOpsTriees; i++)
         {
            operation = solutionCourante.operations[ opsTriees[ i ] ];
            // The machine index comes from groupe, and indiceMachineAffectee/machineAffectee/dureeAffectee are all derived from it. Every later
            // read of indicesMachines[indiceMachineAffectee], machineAffectee or dureeAffectee depends on this assignment.
            choixMachine = operation.groupe;
            operation.indiceMachineAffectee = choixMachine; // code machine = indice

            operation.machineAffectee = operation.machines[ operation.indiceMachineAffectee ];
            operation.dureeAffectee = operation.durees[ operation.indiceMachineAffectee ]; // Durée de l'opération sur la machine choisie

            machine = operation.machineAffectee;
            machine.charge += operation.durees[ choixMachine ];

            // marque == -1 marks the operation as not yet placed in a planning. The main loop uses
            // this as its "still to schedule" test.
            operation.marque = -1; // indice opération de la planif

            if (operation.bloquee)
            {
               mac = operation.indicesMachines[ choixMachine ];
               dateFinPrio[ mac ][ nbPrio[ mac ] ] = operation.dateFixee;
               // dateLimitePrio is the latest start that still ends at dateFixee on this machine.
               // Priority operations are later placed in increasing order of this date.
               dateLimitePrio[ mac ][ nbPrio[ mac ] ] = machine.debutAuPlusTard( operation.dateFixee, operation.dureeAffectee );
               indicePrio[ mac ][ nbPrio[ mac ] ] = opsTriees[ i ];
               nbPrio[ mac ]++;
            }

            // Start dates begin at Int32.MaxValue and the neighbour links at -1/null, so stale
            // links from an earlier schedule cannot survive.
            operation.lissageMin = System.Int32.MaxValue;
            operation.indiceOpPrecedente = -1;
            operation.opTransfertAval = null;
            operation.indiceOpSuivante = -1;
            operation.opTransfertAmont = null;
         }

         // Classement des opérations prioritaires de chaque machine
         for (mac = 0; mac < nbMachines; mac++)
         {
            for (i = 0; i < nbPrio[ mac ]; i++)
            {
               for (j = i + 1; j < nbPrio[ mac ]; j++)
               {
                  if (dateLimitePrio[ mac ][ i ] > dateLimitePrio[ mac ][ j ])
                  {
                     // The three per-machine arrays are swapped together so that the limit, the
                     // end date and the operation index stay aligned at the same slot.
                     tmp = dateLimitePrio[ mac ][ i ];
                     dateLimitePrio[ mac ][ i ] = dateLimitePrio[ mac ][ j ];
                     dateLimitePrio[ mac ][ j ] = tmp;

                     tmp = dateFinPrio[ mac ][ i ];
                     dateFinPrio[ mac ][ i ] = dateFinPrio[ mac ][ j ];
                     dateFinPrio[ mac ][ j ] = tmp;

                     tmp = indicePrio[ mac ][ i ];
                     indicePrio[ mac ][ i ] = indicePrio[ mac ][ j ];
                     indicePrio[ mac ][ j ] = tmp;
                  }
               }
            }
         }

         // Sélection des opérations déclenchables
         for (i = 0; i < solutionCourante.operations.Length; i++)
         {
            operation = solutionCourante.operations[ i ];
            nbPredRestants[ i ] = operation.getNbPredecesseur(); // nombre de prédécesseurs restant à planifier
            // Operations with no predecessor, and priority operations whatever their predecessors,
            // are ready from the start.
            if ((operation.getNbPredecesseur() == 0) || (operation.bloquee))
            {
               mac = operation.indicesMachines[ operation.indiceMachineAffectee ]; // numéro de la machine

               // Mettre l'opération dans la liste
               declenchables[ nbDeclenchables ] = operation.numeroJob;
               posDeclenchable[ operation.numeroJob ] = nbDeclenchables;
               nbDeclenchables++;

               machine = operation.machineAffectee;
               operation.retard = machine.coutReglage( machine.opLiees, operation.valeursComposants ); // date préparation
               operation.avance = machine.finAuPlusTard( dateDispo[ mac ] );
               dateDebut = machine.finAuPlusTot( operation.avance, operation.retard );

               // The earliest start is never before priorite, even when the machine is free earlier.
               operation.lissageMin = System.Math.Max( operation.priorite, dateDebut );
               operation.avance = 0;

               operation.indiceOpPrecedente = -1;
               operation.opTransfertAval = null;
               operation.indiceOpSuivante = -1;
               operation.opTransfertAmont = null;
            }
         }

         // Boucle d'ajout des opérations dans le planning
         nbPlanifiees = 0;
         do
         {
            bool prioTrouvee = false;
            int finMin = System.Int32.MaxValue;
            int macChoisie;
            bool opTrouvee = false;
            macChoisie = 0;

            // Recherche de la machine sur laquelle une opération déclenchable se termine au plus tôt
            for (i = 0; i < nbDeclenchables; i++)
            {
               operation = solutionCourante.operations[ declenchables[ i ] ];
               machine = operation.machineAffectee; // classe machine
               // lissageMin only ever moves forward here. A machine becoming available later pushes the
               // candidate start, but an earlier availability never pulls it back.
               operation.lissageMin = System.Math.Max( operation.lissageMin, dateDispo[ operation.indicesMachines[ operation.indiceMachineAffectee ] ] );

               dateDebut = machine.finAuPlusTard( operation.lissageMin );
               dateFin = machine.finAuPlusTot( dateDebut, operation.dureeAffectee );

               // Only operations whose predecessors are all scheduled and which are still unplaced
               // can decide the machine. If none qualifies, macChoisie stays 0 and finMin stays
               // Int32.MaxValue.
               if (nbPredRestants[ declenchables[ i ] ] == 0 && operation.marque == -1 && dateFin < finMin)
               {
                  finMin = dateFin;
                  macChoisie = operation.indicesMachines[ operation.indiceMachineAffectee ];
               }
            }

            // Choix de l'opération à planifier sur cette machine
            meilleureNorme = System.Int32.MaxValue;
            meilleurDebut = System.Int32.MaxValue;
            opChoisie = -1;
            mac = macChoisie;
            machine = solutionCourante.machines[ macChoisie ];
            for (i = 0; i < solutionCourante.operations.Length; i++)
            {
               operation = solutionCourante.operations[ i ];

               // opérations non ordonnancées de la machine choisie
               if (operation.marque == -1 && operation.indicesMachines[ operation.indiceMachineAffectee ] == macChoisie)
               {
                  opTrouvee = true;
                  dateDebut = machine.finAuPlusTard( operation.lissageMin );

                  // For an operation marked finFixe that still waits on predecessors, the start is
                  // taken back from dateLivraison by its duration. For a priority operation, it is forced to
                  // priorite.
                  if (nbPredRestants[ i ] != 0 && operation.finFixe)
                  {
                     dateDebut = machine.debutAuPlusTard( operation.dateLivraison, operation.dureeAffectee );
                  }

                  // Opération prioritaire
                  if (operation.bloquee)
                  {
                     dateDebut = operation.priorite;
                  }

                  // Candidates must be ready, or marked finFixe, and must be able to start no later
                  // than the earliest end found above. This keeps the choice on what the chosen
                  // machine can really run next.
                  if (nbPredRestants[ i ] == 0 || operation.finFixe)
                  {
                     if (dateDebut <= finMin)
                     {
                        dateFin = machine.finAuPlusTot( dateDebut, operation.dureeAffectee );

                        if (posDeclenchable[ i ] == -1)
                        {
                           declenchables[ nbDeclenchables ] = operation.numeroJob;
                           posDeclenchable[ i ] = nbDeclenchables;
                           nbDeclenchables++;
                        }

                        if (operation.finFixe)
                        {
                           // Operations marked finFixe win over all others, and among them the smallest
                           // dateLivraison wins. Once one is found, unmarked operations are no longer
                           // considered.
                           if (!prioTrouvee || meilleureNorme > operation.dateLivraison) // choix de l'opération
                           {
                              meilleureNorme = operation.dateLivraison;
                              meilleurDebut = dateDebut;
                              opChoisie = i;
                              prioTrouvee = true;
                           }
                        }

                        if (!prioTrouvee && !operation.finFixe)
                        {
                           // Marge : date au plus tard - date de fin
                           if ((meilleureNorme > operation.finPlusTot - dateFin && meilleurDebut == dateDebut) || meilleurDebut > dateDebut) // choix de l'opération
                           {
                              meilleureNorme = operation.finPlusTot - dateFin;
                              meilleurDebut = dateDebut;
                              opChoisie = i;
                           }
                        }
                     } // fin l'opération est déclenchable à ce moment
                  }
               }
            }

            // Aucune opération disponible sur la machine
            if (opChoisie == -1)
            {
               cla_ordoException exception;

               // -7: the machine had unscheduled operations but none could start in time. -1: the
               // machine had no unscheduled operation at all.
               if (opTrouvee)
               {
                  exception = new cla_ordoException(-7);
                  exception.code_machine = machine.code;
               }
               else
               {
                  exception = new cla_ordoException(-1);
                  exception.code_machine = machine.code;
               }
               throw exception;
            }

            opRetenue = opChoisie; // l'operation à choisir

            // Ajout de l'opération dans le planning de la machine
            operation = solutionCourante.operations[ opRetenue ];
            mac = macChoisie;
            machine = solutionCourante.machines[ mac ];

            // Durée de réglage
            if (machine.nbOperations > 0) //cas où la machine a déjà du travail planifié
            {
               opVoisine = machine.operations[ machine.nbOperations - 1 ];
               dureeReglage = machine.coutReglage( opVoisine.valeursComposants, operation.valeursComposants ); // date_prep
            }
            else
            {
               dureeReglage = machine.coutReglage( machine.opLiees, operation.valeursComposants );
            }

            // Trouver l'endroit où l'opération ne chevauche pas les autres
            dateDebut = machine.finAuPlusTard( operation.lissageMin );
            dateDebutReglage = machine.debutAuPlusTard( dateDebut, dureeReglage );
            // A negative setup start means the setup would begin before time zero. Setup then
            // starts at the first usable date from 0, and the operation is pushed back by the
            // setup time.
            if (dateDebutReglage < 0)
            {
               dateDebutReglage = machine.finAuPlusTard( 0 );
               dateDebut = machine.finAuPlusTot( dateDebutReglage, dureeReglage );
            }
            dateFin = machine.finAuPlusTot( dateDebut, operation.dureeAffectee );

            // Planification préalable des opérations prioritaires qui seraient retardées
            decaler = true;
            // Before adding the chosen operation, the priority operations of this machine are
            // checked in order. If the chosen operation plus the setup would make the next one end
            // after its due end, that priority operation is placed first. This repeats until one
            // fits or the list is exhausted.
            while (decaler && curseurPrio[ mac ] < nbPrio[ mac ])
            {
               decaler = false;

               curseur = curseurPrio[ mac ];
               indPrio = indicePrio[ mac ][ curseur ];
               opPrio = solutionCourante.operations[ indPrio ];
               dureeReglage = machine.coutReglage( operation.valeursComposants, opPrio.valeursComposants ); // date_prep
               int finPrio = machine.finAuPlusTot( dateFin, opPrio.dureeAffectee + dureeReglage );

               // The chosen operation is itself the next priority one. The cursor just moves past
               // it, and it is added by the normal path below.
               if (opRetenue == indPrio)
               {
                  curseurPrio[ mac ] += 1;
               }
               else if (finPrio > dateFinPrio[ mac ][ curseur ])
               {
                  decaler = true;

                  // Retrait de l'opération prioritaire de la liste des déclenchables
                  for (j = 0; j < nbDeclenchables && declenchables[ j ] != indPrio; j++)
                  {
                  }

                  // The priority operation is removed from declenchables by shifting the tail down
                  // one slot. Its posDeclenchable entry is left as it was.
                  if (j < nbDeclenchables)
                  {
                     nbDeclenchables--;
                     for (i = j; i < nbDeclenchables; i++)
                     {
                        declenchables[ i ] = declenchables[ i + 1 ];
                     }
                  }

                  opPrio.marque = machine.ajouterOperation( opPrio );
                  // After a forced priority placement, the machine becomes free at that
                  // operation's fixed end dateFixee.
                  dateDispo[ mac ] = opPrio.dateFixee;

                  // The element before the last one on the machine becomes the predecessor in the
                  // two-way indiceOpPrecedente/opTransfertAval, indiceOpSuivante/opTransfertAmont links.
                  if (machine.nbOperations > 1)
                  {
                     opVoisine = machine.operations[ machine.nbOperations - 2 ];
                     opPrecedente = opVoisine.numeroJob;
                     opVoisine.indiceOpSuivante = indPrio;
                     opVoisine.opTransfertAmont = opPrio;
                     opPrio.indiceOpPrecedente = opPrecedente;
                     opPrio.opTransfertAval = opVoisine;
                  }

                  // Mise à jour date début
                  for (i = 0; i < nbDeclenchables; i++)
                  {
                     opVoisine = solutionCourante.operations[ declenchables[ i ] ];
                     if (opVoisine.marque == -1 && opVoisine.indicesMachines[ opVoisine.indiceMachineAffectee ] == mac)
                     {
                        dureeReglage = machine.coutReglage( opPrio.valeursComposants, opVoisine.valeursComposants );
                        opVoisine.avance = machine.finAuPlusTard( dateDispo[ mac ] );
                        opVoisine.lissageMin = System.Math.Max( opVoisine.lissageMin, machine.finAuPlusTot( opVoisine.avance, dureeReglage ) );
                     }
                  }

                  // Successeurs de l'opération prioritaire
                  for (i = 0; i < opPrio.getNbSuccesseur(); i++)
                  {
                     opVoisine = opPrio.successeurs[ i ];
                     if (opVoisine.marque == -1)
                     {
                        macSucc = opVoisine.indicesMachines[ opVoisine.indiceMachineAffectee ];
                        opVoisine.lissageMin = System.Math.Max( opPrio.dateFixee, dateDispo[ macSucc ] );

                        // sdSuccesseurs[i] is the index of the i-th successor. Its pending-predecessor count
                        // drops, and it joins declenchables the first time the count reaches 0.
                        nbPredRestants[ opPrio.sdSuccesseurs[ i ] ]--;
                        if ((nbPredRestants[ opPrio.sdSuccesseurs[ i ] ] == 0) && (posDeclenchable[ opPrio.sdSuccesseurs[ i ] ] == -1))
                        {
                           declenchables[ nbDeclenchables ] = opPrio.sdSuccesseurs[ i ];
                           posDeclenchable[ opPrio.sdSuccesseurs[ i ] ] = nbDeclenchables;
                           nbDeclenchables++;
                        }
                     }
                  }

                  // Mise à jour des dates de l'opération retenue
                  if (machine.nbOperations > 0) //cas où la machine a déjà du travail planifié
                  {
                     opVoisine = machine.operations[ machine.nbOperations - 1 ];
                     dureeReglage = machine.coutReglage( opVoisine.valeursComposants, operation.valeursComposants ); // date_prep
                  }
                  else
                  {
                     dureeReglage = 0;
                  }

                  // The chosen operation's dates are recomputed, because the priority operation
                  // placed ahead of it changes both setup and availability.
                  dateDebut = machine.finAuPlusTard( operation.lissageMin );
                  dateDebutReglage = machine.debutAuPlusTard( dateDebut, dureeReglage );
                  dateFin = machine.finAuPlusTot( dateDebut, operation.dureeAffectee );

                  // The forced priority placement counts toward nbPlanifiees, so the do-while
                  // stops once every operation is placed by either path.
                  nbPlanifiees++;
                  curseurPrio[ mac ] += 1;
               }
            }

            // ADDITION D'UNE OPERATION DANS LE PLANNING
            try
            {
               operation.marque = machine.ajouterOperation( operation );
            }
            catch (System.Exception ex)
            {
               throw ex;
            }

            // The availability and last state of the machine advance only after the operation is
            // really added.
            dateDispo[ mac ] = dateFin;
            dernierEtat[ mac ] = operation.valeursComposants;
            if (machine.nbOperations > 1)
            {
               opVoisine = machine.operations[ machine.nbOperations - 2 ];
               opPrecedente = opVoisine.numeroJob;

               opVoisine.indiceOpSuivante = opRetenue;
               opVoisine.opTransfertAmont = operation;
               operation.indiceOpPrecedente = opPrecedente;
               operation.opTransfertAval = opVoisine;
            }

            // Mise à jour dates debut
            for (i = 0; i < nbDeclenchables; i++)
            {
               opVoisine = solutionCourante.operations[ declenchables[ i ] ];
               if (opVoisine.marque == -1 && opVoisine.indicesMachines[ opVoisine.indiceMachineAffectee ] == mac)
               {
                  dureeReglage = machine.coutReglage( operation.valeursComposants, opVoisine.valeursComposants );
                  opVoisine.avance = machine.finAuPlusTard( dateDispo[ mac ] );
                  opVoisine.lissageMin = System.Math.Max( opVoisine.lissageMin, machine.finAuPlusTot( opVoisine.avance, dureeReglage ) );
               }
            }

            // Successeurs de l'opération planifiée
            for (i = 0; i < operation.getNbSuccesseur(); i++)
            {
               opVoisine = operation.successeurs[ i ];
               if (opVoisine.marque == -1)
               {
                  macSucc = opVoisine.indicesMachines[ opVoisine.indiceMachineAffectee ];
                  dureeReglage = machine.coutReglage( dernierEtat[ macSucc ], opVoisine.valeursComposants );
                  dateDebut = System.Math.Max( dateFin, machine.finAuPlusTot( dateDispo[ macSucc ], dureeReglage ) );

                  // A non-negative typesSuccesseurs[i] is a minimum gap after the end. For example, end 30 and
                  // gap 5 give a successor start of at least 35. A negative value is subtracted
                  // from the end with debutAuPlusTard, then adjusted by debutDansTrous.
                  int ecart = operation.typesSuccesseurs[ i ];
                  if (ecart >= 0)
                  {
                     int dateMin = dateFin + ecart;
                     if (dateDebut < dateMin)
                     {
                        dateDebut = dateMin;
                     }
                  }
                  else
                  {
                     int dateMin = machine.debutAuPlusTard( dateFin, -ecart );
                     dateMin = machine.debutDansTrous( dateMin );
                     if (dateDebut < dateMin)
                     {
                        dateDebut = dateMin;
                     }
                  }
                  // A successor still never starts before its own priorite.
                  opVoisine.lissageMin = System.Math.Max( opVoisine.priorite, dateDebut );

                  nbPredRestants[ operation.sdSuccesseurs[ i ] ]--;
                  if ((nbPredRestants[ operation.sdSuccesseurs[ i ] ] == 0) && (posDeclenchable[ operation.sdSuccesseurs[ i ] ] == -1))
                  {
                     declenchables[ nbDeclenchables ] = operation.sdSuccesseurs[ i ];
                     posDeclenchable[ operation.sdSuccesseurs[ i ] ] = nbDeclenchables;
                     nbDeclenchables++;
                  }
               }
            }

            nbPlanifiees++;
         } while (nbPlanifiees < solutionCourante.operations.Length);

         // Calcul des valeurs des objectifs
         return solutionCourante.calculerResultat( true );
      }

      #endregion

      #region Evaluation

      /// <summary>
      /// Weighted sum of the objectives valeursCriteres. When every objective range bornesSup - bornesInf exceeds 0.001, each
      /// term is divided by its range. For example, weight 0.5, value 110, range 120 - 100 give 0.5
      /// * 110 / 20 = 2.75. If any range is 0.001 or less, raw weights are used for all terms, so a
      /// near-zero range never becomes a divisor. During diversification poidsDiv replaces poidsCriteres. The
      /// fin sum is added with weight poidsCriteres[0].
      /// </summary>
      private double evaluer (cla_fjssp p_solution)
      {
         int ind;
         double val_float;
         bool normaliser;
         double val = 0;
         int finMax = System.Int32.MinValue;
         val_float = 0;
         normaliser = true;
         for (ind = 0; ind < poidsCriteres.Length & normaliser; ind++)
         {
            if ((cla_fjssp.bornesSup[ ind ] - cla_fjssp.bornesInf[ ind ]) < 0.001)
            {
               normaliser = false;
            }
         }

         for (ind = 0; ind < p_solution.machines.Length; ind++)
         {
            for (int i = 0; i < p_solution.machines[ ind ].operations.Length; i++)
            {
               if (p_solution.machines[ ind ].operations[ i ] != null)
               {
                  // finMax is not reset between machines: each machine adds the largest fin met so
                  // far, across this machine and the ones before it.
                  if (finMax < p_solution.machines[ ind ].operations[ i ].fin)
                  {
                     finMax = p_solution.machines[ ind ].operations[ i ].fin;
                  }
               }
            }
            val += finMax;
         }

         for (ind = 0; ind < poidsCriteres.Length; ind++)
         {
            if (!normaliser)
            {
               val_float += poidsCriteres[ ind ] * p_solution.valeursCriteres[ ind ];
            }
            else if (!diversification)
            {
               val_float += poidsCriteres[ ind ] * p_solution.valeursCriteres[ ind ] / (cla_fjssp.bornesSup[ ind ] - cla_fjssp.bornesInf[ ind ]);
            }
            else
            {
               val_float += poidsDiv[ ind ] * p_solution.valeursCriteres[ ind ] / (cla_fjssp.bornesSup[ ind ] - cla_fjssp.bornesInf[ ind ]);
            }
         }
         val_float += val * poidsCriteres[ 0 ];

         return val_float;
      }
      #endregion

      #region Vérification d'un mouvement

      /// <summary>
      /// Rejects inserting p_op between p_avant and p_apres when p_avant is one of its successors,
      /// when p_apres is one of its predecessors, or when the marqueTemp dates put p_avant at or after a
      /// successor's end or p_apres ending at or before a predecessor's start. An insertion at
      /// either end of a machine (-1) is always accepted.
      /// </summary>
      private bool verifierMouvement (int p_op, int p_avant, int p_apres)
      {
         if (p_avant == -1 || p_apres == -1)
         {
            return true;
         }
         int k;
         int nbSucc, nbPred;
         cla_operation operation = solutionCourante.operations[ p_op ];
         cla_operation opAvant = solutionCourante.operations[ p_avant ];
         cla_operation opApres = solutionCourante.operations[ p_apres ];

         nbSucc = operation.getNbSuccesseur();
         for (k = 0; k < nbSucc; k++)
         {
            if (p_avant == operation.sdSuccesseurs[ k ])
            {
               return false;
            }
            cla_operation opVoisine = operation.successeurs[ k ];
            if (opAvant.marqueTemp >= opVoisine.marqueTemp + opVoisine.dureeAffectee)
            {
               return false;
            }
         }

         nbPred = operation.getNbPredecesseur();
         for (k = 0; k < nbPred; k++)
         {
            if (p_apres == operation.sdPredecesseurs[ k ])
            {
               return false;
            }
            cla_operation opVoisine = operation.predecesseurs[ k ];
            if (opApres.marqueTemp + opApres.dureeAffectee <= opVoisine.marqueTemp)
            {
               return false;
            }
         }

         return true;
      } // verifier


      #endregion

      #region Voisinage par insertion

      /// <summary>
      /// Tries every candidate operation between every adjacent pair on each of its allowed
      /// machines. Each trial is undone at once, and only the best valid non-tabu move is applied.
      /// Returns false when no move qualifies.
      /// </summary>
      private bool rechercherVoisinInsertion (bool p_tousCandidats)
      {
         int ind, indMachine, pos, precedente, suivante, indOp, avant, apres;
         double meilleureVal, val;
         int bestX = -1;
         int bestU = -1;
         int bestV = -1;
         int nbPositions;
         cla_operation operation;
         cla_machine machine;
         System.Collections.ArrayList candidats = new System.Collections.ArrayList();

         meilleureVal = System.Double.PositiveInfinity;
         evaluer( solutionCourante );

         for (ind = 0; ind < solutionCourante.operations.Length; ind++)
         {
            // Until a best solution exists (meilleureSolution null), or when asked to, all operations are
            // candidates. Otherwise only those solutionCourante.estCritique reports.
            if (p_tousCandidats || meilleureSolution == null || solutionCourante.estCritique( ind ))
            {
               candidats.Add( ind );
            }
            // marqueTemp is copied from lissageMin once, before any trial move. Every check then compares against
            // the same starting dates, even though trials recompute the schedule.
            solutionCourante.operations[ ind ].marqueTemp = solutionCourante.operations[ ind ].lissageMin;
         }

         for (ind = 0; ind < candidats.Count; ind++)
         {
            indOp = (int)candidats[ ind ];
            operation = solutionCourante.operations[ indOp ];

            precedente = operation.indiceOpPrecedente;
            suivante = operation.indiceOpSuivante;
            for (indMachine = 0; indMachine < operation.machines.Length; indMachine++)
            {
               machine = operation.machines[ indMachine ];

               nbPositions = machine.getNbOperations() - 1;
               for (pos = 0; pos < nbPositions; pos++)
               {
                  avant = machine.operations[ pos ].numeroJob;
                  apres = machine.operations[ pos + 1 ].numeroJob;
                  if (indOp != avant && indOp != apres)
                        if(!listeTaboue.estTabou( indOp, avant, apres ) && verifierMouvement( indOp, avant, apres ))
                        {
                           solutionCourante.insererEntre( indOp, avant, apres ); // Ordo provisoire
                           if (solutionCourante.calculerResultat( false ) == 0)
                           {
                              val = evaluer( solutionCourante );

                              // A move counts as better only when it lowers the value by more than
                              // 1E-05, so ties and rounding noise never replace the current
                              // choice.
                              if (val - meilleureVal < -1E-05)
                              {
                                 meilleureVal = val;
                                 bestX = indOp;
                                 bestU = avant;
                                 bestV = apres;
                              }
                           }
                           // The operation is put back between its original neighbours, so the
                           // next trial starts from the unchanged current solution.
                           solutionCourante.insererEntre( indOp, precedente, suivante ); // On remet dans la solution courante
                        }
               }
            }
         }

         if (bestX != -1)
         {
            solutionCourante.insererEntre( bestX, bestU, bestV );
            solutionCourante.calculerResultat( true );

            // The applied move becomes tabu, which forbids repeating it and, through estTabou,
            // reversing it.
            listeTaboue.ajouter( bestX, bestU, bestV );

            diversification = false;
            val = evaluer( solutionCourante );
            if (val - valMeilleure < -1E-05)
            {
               valMeilleure = val;
               meilleureSolution = solutionCourante.clone();
               nbIterSansAmelioration = 0;

               meilleuresSolutions[ 0 ] = meilleureSolution;
               valeursMeilleuresSolutions[ 0 ] = valMeilleure;
            }
            else if (meilleuresSolutions[ 1 ] == null || val - valeursMeilleuresSolutions[ 1 ] < -1E-05)
            {
               meilleuresSolutions[ 1 ] = solutionCourante.clone();
               valeursMeilleuresSolutions[ 1 ] = val;
            }

            return true;
         }
         return false;
      }

      #endregion

      #region Recherche de position

      /// <summary>
      /// Binary search for an insertion index by date on a machine whose operations are ordered by
      /// marqueTemp. Returns 0 when the machine is empty or starts at or after p_date, and nbOps when the
      /// last operation ends by p_date. Throws -9 when the bounds cross. For example, with [0-10],
      /// [10-20], [30-40] and date 25, the first probe at index 1 ends at 20 and the next starts at
      /// 30, so 1 is returned.
      /// </summary>
      private int rechercherPosition (int p_date, cla_machine p_machine)
      {
         int position = 0;
         int nbOps = p_machine.getNbOperations();

         if (nbOps == 0 || p_machine.operations[ 0 ].marqueTemp >= p_date)
         {
            return 0;
         }

         int milieu, indBas, indHaut;
         bool chercher;
         cla_operation combo_op;
         int dateFinOp;

         combo_op = p_machine.operations[ nbOps - 1 ];
         dateFinOp = p_machine.finAuPlusTot( combo_op.marqueTemp, combo_op.dureeAffectee );
         if (dateFinOp <= p_date)
         {
            return nbOps;
         }

         indBas = 1;
         indHaut = nbOps - 1;
         milieu = nbOps / 2;

         chercher = true;
         while (chercher)
         {
            combo_op = p_machine.operations[ milieu ];
            int vdbOpSuiv;
            if (milieu < nbOps - 1)
            {
               vdbOpSuiv = p_machine.operations[ milieu + 1 ].marqueTemp;
            }
            else
            {
               vdbOpSuiv = System.Int32.MaxValue;
            }

            dateFinOp = p_machine.finAuPlusTot( combo_op.marqueTemp, combo_op.dureeAffectee );

            if (dateFinOp <= p_date && vdbOpSuiv >= p_date)
            {
               position = milieu;
               chercher = false;
            }
            else if (combo_op.marqueTemp < p_date && dateFinOp >= p_date)
            {
               position = milieu;
               chercher = false;
            }
            else
            {
               if (p_date > dateFinOp)
               {
                  indBas = milieu;
                  // When half the gap rounds to 0, the step is forced to 1 so the search keeps
                  // moving.
                  if ((indHaut - indBas) / 2 == 0)
                  {
                     milieu = milieu + 1;
                  }
                  else
                  {
                     milieu = milieu + (indHaut - indBas) / 2;
                  }
               }
               else
               {
                  indHaut = milieu;
                  if ((indHaut - indBas) / 2 == 0)
                  {
                     milieu = milieu - 1;
                  }
                  else
                  {
                     milieu = milieu - (indHaut - indBas) / 2;
                  }
               }
               if (indBas > indHaut)
               {
                  throw new cla_ordoException( -9 );
               } // fin if
            } // fin else 
         }

         return position;
      }
      #endregion

      #region Recherche de position avec réglages

      /// <summary>
      /// Same search on p_dateDebut, followed by a forward walk. While a setup is needed from the
      /// operation at the position and the insertion still ends before p_dateFin, the walk moves
      /// on. It stops at the first operation needing no setup. If none is found, the position from
      /// the binary search is kept.
      /// </summary>
      private int rechercherPositionReglage (int p_dateDebut, int p_dateFin, cla_machine p_machine, cla_operation p_operation)
      {
         int position = 0;
         int nbOps, milieu;
         bool chercher;
         int indBas, indHaut;
         int dateFinInsertion = 0;
         nbOps = p_machine.getNbOperations();
         chercher = true;

         if (nbOps == 0)
         {
            return 0;
         }

         cla_operation combo_op;
         int dateFinOp;

         if (p_machine.operations[ 0 ].marqueTemp >= p_dateDebut)
         {
            // When the first operation starts at or after the date, chercher is cleared so the
            // binary search is skipped and the walk starts from index 0.
            position = 0;
            chercher = false;
         }
         else
         {
            combo_op = p_machine.operations[ nbOps - 1 ];
            dateFinOp = p_machine.finAuPlusTot( combo_op.marqueTemp, combo_op.dureeAffectee );
            if (dateFinOp <= p_dateDebut)
            {
               return nbOps;
            }
         }

         indBas = 1;
         indHaut = nbOps - 1;
         milieu = nbOps / 2;
         int vdbOpSuiv;

         while (chercher)
         {
            combo_op = p_machine.operations[ milieu ];
            if (milieu < nbOps - 1)
            {
               vdbOpSuiv = p_machine.operations[ milieu + 1 ].marqueTemp;
            }
            else
            {
               vdbOpSuiv = System.Int32.MaxValue;
            }

            dateFinOp = p_machine.finAuPlusTot( combo_op.marqueTemp, combo_op.dureeAffectee );
            if (dateFinOp <= p_dateDebut && vdbOpSuiv >= p_dateDebut)
            {
               position = milieu;
               chercher = false;
            }
            else if (combo_op.marqueTemp < p_dateDebut && dateFinOp >= p_dateDebut)
            {
               position = milieu;
               chercher = false;
            }
            else
            {
               if (p_dateDebut > dateFinOp)
               {
                  indBas = milieu;
                  if ((indHaut - indBas) / 2 == 0)
                  {
                     milieu = milieu + 1;
                  }
                  else
                  {
                     milieu = milieu + (indHaut - indBas) / 2;
                  }
               }
               else
               {
                  indHaut = milieu;
                  if ((indHaut - indBas) / 2 == 0)
                  {
                     milieu = milieu - 1;
                  }
                  else
                  {
                     milieu = milieu - (indHaut - indBas) / 2;
                  }
               }
               if (indBas > indHaut)
               {
                  throw new cla_ordoException( -9 );
               } // fin if
            } //fin else

         }

         milieu = position;
         chercher = true;
         int dateCourante = 0;

         while (chercher)
         {
            combo_op = p_machine.operations[ milieu ];
            dateFinOp = p_machine.finAuPlusTot( combo_op.marqueTemp, combo_op.dureeAffectee );
            dateCourante = p_machine.coutReglage( combo_op.valeursComposants, p_operation.valeursComposants );
            dateFinInsertion = p_machine.finAuPlusTot( dateFinOp, p_operation.dureeAffectee );
            if (dateCourante == 0 && dateFinInsertion < p_dateFin)
            {
               position = milieu;
               chercher = false;
            }
            else if (dateCourante > 0 && dateFinInsertion < p_dateFin)
            {
               milieu++;
               if (milieu >= nbOps)
               {
                  chercher = false;
               }
            }
            else
            {
               chercher = false;
            }
         }
         return position;
      }
      #endregion

      #region Recherche du meilleur voisin

      /// <summary>
      /// Move neighbourhood over every machine. Each eligible operation is tried one slot earlier,
      /// one slot later, and at the date-matched position on each other allowed machine. Returns
      /// false when no move is applied, or when the best value drops below 1E-05. Returning false
      /// ends gz's loop unless the wider retry applies.
      /// </summary>
      private bool rechercherMeilleurVoisin (bool p_grandVoisinage)
      {
         int pos, indMachine, indAlt, precedente, indOp, apres, avant;
         double meilleureVal, val;
         int suivante = -1;
         int bestX = -1;
         int bestU = -1;
         int bestV = -1;
         meilleureVal = System.Double.PositiveInfinity;
         evaluer( solutionCourante );

         // On redéfinit marqueTemp pour chaque operation
         for (pos = 0; pos < solutionCourante.operations.Length; pos++)
         {
            solutionCourante.operations[ pos ].marqueTemp = solutionCourante.operations[ pos ].lissageMin;
         }

         for (indMachine = 0; indMachine < solutionCourante.machines.Length; indMachine++)
         {

            int nbOpsMachine;
            int position;
            int nbOpsAutre;
            cla_operation operation;

            cla_machine machineCourante = solutionCourante.machines[ indMachine ];
            nbOpsMachine = machineCourante.getNbOperations();

            for (pos = 0; pos < nbOpsMachine; pos++)
            {
               // Opération candidate au déplacement
               indOp = machineCourante.operations[ pos ].numeroJob;
               operation = solutionCourante.operations[ indOp ];
               precedente = operation.indiceOpPrecedente;
               suivante = operation.indiceOpSuivante;

               if (p_grandVoisinage || solutionCourante.estCritique( indOp ))
               {
                  // Insertion avant l'opération précédente
                  if (pos > 1)
                  {
                     avant = machineCourante.operations[ pos - 2 ].numeroJob;
                     apres = machineCourante.operations[ pos - 1 ].numeroJob;

                     if (!operation.bloquee)
                     {
                        int savReInsertIt;
                        cla_operation opRI, opTmp;

                        savReInsertIt = pos;
                        bool decaler = true;
                        // For a non-priority operation moved earlier, the target steps back over
                        // each pair of priority operations where placing it after the first would
                        // push the second past its priorite. It stops at index 1 at the latest.
                        do
                        {
                           savReInsertIt--;
                           decaler = false;

                           opRI = solutionCourante.operations[ avant ];
                           opTmp = solutionCourante.operations[ apres ];
                           if (savReInsertIt > 1 && opRI.bloquee && opTmp.bloquee)
                           {
                              if (machineCourante.finAuPlusTot( opRI.dateFixee, operation.dureeAffectee ) > opTmp.priorite)
                              {
                                 decaler = true;

                                 avant = machineCourante.operations[ savReInsertIt - 2 ].numeroJob;
                                 apres = machineCourante.operations[ savReInsertIt - 1 ].numeroJob;
                              }
                           }
                        } while (decaler);
                     }

                     if (!listeTaboue.estTabou( indOp, avant, apres ) && verifierMouvement( indOp, avant, apres ))
                     {
                        solutionCourante.insererEntre( indOp, avant, apres );
                        if (solutionCourante.calculerResultat( false ) == 0)
                        {
                           val = evaluer( solutionCourante );

                           if (val - meilleureVal < -1E-05)
                           {
                              meilleureVal = val;
                              bestX = indOp;
                              bestU = avant;
                              bestV = apres;
                           }
                        }
                        solutionCourante.insererEntre( indOp, precedente, suivante );
                     }
                  }

                  // Insertion après l'opération suivante
                  if (pos < nbOpsMachine - 2)
                  {
                     avant = machineCourante.operations[ pos + 1 ].numeroJob;
                     apres = machineCourante.operations[ pos + 2 ].numeroJob;

                     if (!operation.bloquee)
                     {
                        int savReInsertIt;
                        cla_operation opRI, opTmp;

                        savReInsertIt = pos;
                        bool decaler = true;
                        do
                        {
                           savReInsertIt++;
                           decaler = false;

                           opRI = solutionCourante.operations[ avant ];
                           opTmp = solutionCourante.operations[ apres ];
                           if (savReInsertIt < nbOpsMachine - 2 && opRI.bloquee && opTmp.bloquee)
                           {
                              if (machineCourante.finAuPlusTot( opRI.dateFixee, operation.dureeAffectee ) > opTmp.priorite)
                              {
                                 decaler = true;

                                 avant = machineCourante.operations[ savReInsertIt + 1 ].numeroJob;
                                 apres = machineCourante.operations[ savReInsertIt + 2 ].numeroJob;
                              }
                           }
                        } while (decaler);
                     }

                     if (!listeTaboue.estTabou( indOp, avant, apres ) && verifierMouvement( indOp, avant, apres ))
                     {
                        solutionCourante.insererEntre( indOp, avant, apres );
                        if (solutionCourante.calculerResultat( false ) == 0)
                        {
                           val = evaluer( solutionCourante );

                           if (val - meilleureVal < -1E-05)
                           {
                              meilleureVal = val;
                              bestX = indOp;
                              bestU = avant;
                              bestV = apres;
                           }
                        }
                        solutionCourante.insererEntre( indOp, precedente, suivante );
                     }

                  }

                  // Recherche insertion de l'opération dans les autres machines
                  for (indAlt = 0; indAlt < operation.machines.Length; indAlt++)
                  {
                     cla_machine autreMachine;
                     autreMachine = operation.machines[ indAlt ];
                     nbOpsAutre = autreMachine.getNbOperations();

                     // A move to another machine is only tried when both machines hold more than
                     // one operation.
                     if (autreMachine != machineCourante && nbOpsAutre > 1 && nbOpsMachine > 1)
                     {
                        position = rechercherPosition( operation.marqueTemp, autreMachine );

                        // positionner opération avant y
                        if (position == 0)
                        {
                           // -1 means "no neighbour on that side": insertion at the head or the
                           // tail of the other machine.
                           avant = -1;
                        }
                        else
                        {
                           avant = autreMachine.operations[ position - 1 ].numeroJob;
                        }

                        // Positionner opération après y
                        if (position == nbOpsAutre)
                        {
                           apres = -1;
                        }
                        else
                        {
                           apres = autreMachine.operations[ position ].numeroJob;
                        }

                        if (!listeTaboue.estTabou( indOp, avant, apres ) && verifierMouvement( indOp, avant, apres ))
                        {
                           solutionCourante.insererEntre( indOp, avant, apres );

                           if (solutionCourante.calculerResultat( false ) == 0)
                           {
                              val = evaluer( solutionCourante );

                              if (val - meilleureVal < -1E-05)
                              {
                                 meilleureVal = val;
                                 bestX = indOp;
                                 bestU = avant;
                                 bestV = apres;
                              }
                           }
                           solutionCourante.insererEntre( indOp, precedente, suivante );
                        }
                     }
                  }
               } // fin criticité
            } // fin d'un parcours des opérations d'une machine
         }


         if (bestX != -1)
         {
            solutionCourante.insererEntre( bestX, bestU, bestV );
            // A negative result for the chosen move throws -9, even though its trial run had
            // returned 0.
            if (solutionCourante.calculerResultat( true ) < 0)
            {
               throw new cla_ordoException( -9 );
            }

            listeTaboue.ajouter( bestX, bestU, bestV );

            diversification = false;
            val = evaluer( solutionCourante );
            // The best value is re-evaluated from meilleureSolution because the weighting in evaluer may have
            // changed since valMeilleure was stored.
            valMeilleure = evaluer( meilleureSolution );
            if (val - valMeilleure < -1E-05)
            {
               valMeilleure = val;
               meilleureSolution = solutionCourante.clone();
               nbIterSansAmelioration = 0;

               meilleuresSolutions[ 0 ] = meilleureSolution;
               valeursMeilleuresSolutions[ 0 ] = valMeilleure;
            }
            else if (meilleuresSolutions[ 1 ] == null || val - valeursMeilleuresSolutions[ 1 ] < -1E-05)
            {
               meilleuresSolutions[ 1 ] = solutionCourante.clone();
               valeursMeilleuresSolutions[ 1 ] = val;
            }

            if (valMeilleure < 1E-05)
            {
               return false;
            }

            return true;
         }
         return false;
      }
      #endregion

      #region Initialisation

      /// <summary>
      /// Prepares one run. It copies weight set p_indicePoids, resets the bounds, builds or reloads
      /// the schedule, stores it as best, and sizes the tabu list. Throws cla_ordoException with
      /// the nonzero initialisation code.
      /// </summary>
      internal int gy (int p_indicePoids, bool p_nouvelleSolution)
      {

         // A clone, so changes to poidsCriteres never alter the interface's weight arrays.
         poidsCriteres = (double[])interf.ts_alphas[ p_indicePoids ].Clone();
         poidsDiv = new double[ poidsCriteres.Length ];

         // Bounds are reset before any evaluation so that the bornesSup/bornesInf ranges used by evaluer come
         // from this run only.
         cla_fjssp.resetBornes();

         int initialisation = 0;
         if (p_nouvelleSolution && !interf.ts_modeReprise)
         {
            initialisation = solutionInitiale();
         }
         else
         {
            initialisation = solutionCourante.calculerResultat( true );

            // In resume mode, a current solution that fails to evaluate is replaced by a freshly
            // built one instead of aborting.
            if (initialisation < 0 && interf.ts_modeReprise)
            {
               initialisation = solutionInitiale();
            }
         }

         if (initialisation == 0)
         {
            valMeilleure = evaluer( solutionCourante );
            meilleureSolution = solutionCourante.clone();
         }
         else
         {
            throw new cla_ordoException( initialisation );
         }

         // A positive ts_tailleListe fixes the tabu list size. Otherwise the size is computed from
         // the data.
         if (interf.ts_tailleListe > 0)
         {
            listeTaboue = new ListeTabou( interf.ts_tailleListe );
         }
         else
         {
            double vb;
            int i;
            double vd = 0;
            for (i = 0; i < solutionCourante.operations.Length; i++)
            {
               // Integer division: an operation with fewer alternatives than there are machines
               // adds 0. For example, 10 operations with 4 alternatives on 4 machines give vd = 10
               // and vb = ln(10 + e - 1) ≈ 2.46. With capacite summing to 40 over 4 machines, the size
               // is 50 + 2.46 × 10 ≈ 74.6, truncated to 74.
               vd += solutionCourante.operations[ i ].machines.Length / solutionCourante.machines.Length;
            }
            vb = System.Math.Log( vd + System.Math.E - 1 );

            vd = 0;
            for (i = 0; i < solutionCourante.machines.Length; i++)
            {
               vd += solutionCourante.machines[ i ].capacite;
            }

            vb = 50 + vb * vd / solutionCourante.machines.Length;
            listeTaboue = new ListeTabou( ( int)vb );
         }

         return initialisation;
      }
      #endregion

      #region Recherche tabou

      /// <summary>
      /// Main tabu loop. It runs until no move is applied, the iteration limits are reached, or the
      /// interface asks to stop or to go to the next phase. Always returns 0.
      /// </summary>
      internal int gz ()
      {
         bool continuer;
         int nbIter;

         interf.ts_commencee = true;

         valMeilleure = evaluer( solutionCourante );
         meilleureSolution = solutionCourante.clone();

         continuer = true;
         nbIter = 0;
         nbIterSansAmelioration = 0;
         while (continuer && !interf.arretDemande && !interf.phaseSuivante)
         {

            int k;
            bool vgdVoisin;
            vgdVoisin = interf.ts_grandVoisinage;
            continuer = rechercherMeilleurVoisin( vgdVoisin );

            // Parfois pour un soi-disant grand voisinage on tombe légèrement en dessous, mais la qualité de
            // la solution diminue. Pour remédier à cela :
            if (!vgdVoisin)
               if ((!continuer && interf.ts_gdVoisinageCondition > 0 && nbIter < nbIterSansAmeliorationMax / interf.ts_gdVoisinageCondition)
                   || interf.ts_gdVoisinageCondition <= -1 && !continuer)
               {
                  nbIter++;
                  nbIterSansAmelioration++;
                  continuer = rechercherMeilleurVoisin( true );
               }

            nbIter++;
            nbIterSansAmelioration++;

            interf.ts_nbIterCourant = nbIter;
            interf.ts_nbIterSansAmelCourant = nbIterSansAmelioration;

            // The current values are written only after the interface has reset the flag, so it
            // never reads a half-updated set.
            if (!interf.miseAjourGraphique)
            {
               interf.ts_CmaxSolutionCourante = solutionCourante.valeursCriteres[ 0 ];
               interf.ts_LmaxSolutionCourante = solutionCourante.valeursCriteres[ 1 ];
               interf.ts_ETiSolutionCourante = solutionCourante.valeursCriteres[ 2 ];
               interf.ts_EUiSolutionCourante = solutionCourante.valeursCriteres[ 3 ];

               // Les valeurs courantes sont mises à disposition de l'interface graphique
               interf.miseAjourGraphique = true;
            }


            diversification = false;

            // With 100 as the no-improvement limit, the search restarts from the best solution at
            // 80 iterations without improvement. It uses random weights from 90 on, restarts from
            // the best again at exactly 90, and stops at 100.
            if (meilleuresSolutions[ 0 ] != null && nbIterSansAmeliorationMax - nbIterSansAmelioration == (nbIterSansAmeliorationMax / 5))
            {
               solutionCourante = meilleuresSolutions[ 0 ].clone();
            }

            if ((nbIterSansAmeliorationMax - nbIterSansAmelioration) <= (nbIterSansAmeliorationMax / 10))
            {
               // Diversification : random the weight vector to re-march
               diversification = true;
               for (k = 0; k < poidsDiv.Length; k++)
               {
                  poidsDiv[ k ] = aleatoire.NextDouble();
               }

               if (meilleuresSolutions[ 0 ] != null && nbIterSansAmeliorationMax - nbIterSansAmelioration == (nbIterSansAmeliorationMax / 10))
               {
                  solutionCourante = meilleuresSolutions[ 0 ].clone();
               }
            }

            // Threshold tests: both counters rise by one or two per pass, so a limit stepped over
            // by the double increment of the retry is still caught here.
            if (nbIter >= nbIterMax || nbIterSansAmelioration >= nbIterSansAmeliorationMax)
            {
               continuer = false;
            }
         } // fin while

         return 0;
      }
      #endregion

      #endregion

      #region Classe interne ListeTabou
      
      /// <summary>
      /// Classe interne gérant la liste des mouvements tabous.
      /// </summary>
      private class ListeTabou
      {
         private int[] opDeplacees;
         private int[] opAvant;
         private int[] opApres;

         private int nbElements;
         private int tailleMax;

         /// <summary>
         /// Constructeur par défaut primaire
         /// </summary>
         /// <param name="p_taille">Taille maximale de la Liste Taboue</param>
         internal ListeTabou (int p_taille)
         {
            opDeplacees = new int[ p_taille ];
            opAvant = new int[ p_taille ];
            opApres = new int[ p_taille ];
            nbElements = 0;
            tailleMax = p_taille;
         }

         /// <summary>
         /// Indique si un mouvement est tabou ou non
         /// </summary>
         /// <param name="p_op">Opération à déplacer</param>
         /// <param name="p_avant">Opération du devant de l'insertion</param>
         /// <param name="p_apres">Opération de derrière l'insertion</param>
         internal bool estTabou (int p_op, int p_avant, int p_apres)
         {
            int i = 0;
            // A move is tabu when the same operation was recorded after the same predecessor. It
            // is also tabu when it reverses a recorded move: p_apres was the moved operation and
            // p_op was its predecessor.
            for (; i < nbElements && ( opDeplacees[ i ] != p_op || opAvant[ i ] != p_avant ) && ( opDeplacees[ i ] != p_apres || opAvant[ i ] != p_op ); i++) ;
            if (i == nbElements) { return false; }
            return true;
         }

         /// <summary>
         /// Ajoute un opération à déplacer aux mouvements interdits (tabous)
         /// </summary>
         /// <param name="p_op">Opération à déplacer</param>
         /// <param name="p_avant">Opération du devant de l'insertion</param>
         /// <param name="p_apres">Opération de derrière l'insertion</param>
         internal bool ajouter (int p_op, int p_avant, int p_apres)
         {
            // A move already in the list is not added a second time, and ajouter returns false.
            if (estTabou( p_op, p_avant, p_apres ))
            {
               return false;
            }

            // Si la Liste Taboue n'est pas pleine, on ajouter l'opération à la fin
            if (nbElements < tailleMax)
            {
               opDeplacees[ nbElements ] = p_op;
               opAvant[ nbElements ] = p_avant;
               opApres[ nbElements ] = p_apres;
               nbElements++;
            }
            // Sinon on décale toutes les opérations d'un cran plus bas dans le tableau, et on 
            // ajouter l'opération en première position
            else
            {
               // When full, entries shift up one slot and the new move goes to slot 0. Whatever
               // sat in the last slot is dropped.
               for (int i = tailleMax - 1; i > 0; i--)
               {
                  opDeplacees[ i ] = opDeplacees[ i - 1 ];
                  opAvant[ i ] = opAvant[ i - 1 ];
                  opApres[ i ] = opApres[ i - 1 ];
               }
               opDeplacees[ 0 ] = p_op;
               opAvant[ 0 ] = p_avant;
               opApres[ 0 ] = p_apres;
            }
            return true;
         }
      }
      #endregion
      #region Classe interne DecoupagesTabou
      
      /// <summary>
      /// Classe interne gérant la liste des découpages tabous.
      /// </summary>
      private class DecoupagesTabou
      {
         
         private Decoupage[] decoupages;
         private string[] empreintes;

         private int nbDecoupages;
         private int tailleMax;

         /// <summary>
         /// Constructeur par défaut primaire
         /// </summary>
         /// <param name="p_taille">Taille maximale de la liste</param>
         /// <param name="p_nbMachines">Paramètre non utilisé</param>
         /// <param name="p_nbOperations">Paramètre non utilisé</param>
         internal DecoupagesTabou (int p_taille, int p_nbMachines, int p_nbOperations)
         {
            decoupages = new Decoupage[ p_taille ];
            empreintes = new string[ p_taille ];

            nbDecoupages = 0;
            tailleMax = p_taille;
         }

         #region Méthodes internes

         /// <summary>
         /// Returns the MD5 hash of the string as text, one fragment per byte. Bytes below 16 take
         /// a different branch from the others.
         /// </summary>
         public string calculerMd5 (string stringToEncrypt)
         {
            // Encoding.Default depends on the system code page, so the same string can hash
            // differently on machines with different settings.
            byte[] byt = System.Text.Encoding.Default.GetBytes( stringToEncrypt );

            try
            {
               // MD5
               System.Security.Cryptography.MD5CryptoServiceProvider md5;

               md5 = new System.Security.Cryptography.MD5CryptoServiceProvider();
               byte[] hashBytes = md5.ComputeHash( byt );
               string concatenate = "";

               foreach (byte octet in hashBytes)
               {
                  if (octet < 16)
                  {
                     concatenate += ( h.jc( 6403 ) + octet.ToString( h.jc( 6435 ) ) );
                  }
                  else
                  {
                     concatenate += octet.ToString( h.jc( 6435 ) );
                  }
               }

               return concatenate;
            }
            catch
            {
               throw;
            }
         }

         /// <summary>
         /// The key is built from each machine's code followed by the numeroJob of its operations in order.
         /// Two solutions with the same sequences on every machine give the same key.
         /// </summary>
         private string calculerEmpreinte (cla_fjssp p_solution)
         {
            string chaine = "";
            for (int i = 0; i < p_solution.machines.Length; i++)
            {
               int j;
               cla_machine machine = p_solution.machines[ i ];
               chaine += machine.code;

               for (j = 0; j < machine.nbOperations; j++)
               {
                  chaine += ( h.jc( 6494 ) + machine.operations[ j ].numeroJob.ToString() );
               }

            }
            // Calcul le md5 à partir d'une chaîne de caractère
            return calculerMd5( chaine );
         }

         #endregion

         #region Méthodes publiques

         /// <summary>
         /// Compares the solution with each stored sequence, machine by machine. The count check
         /// comes first, so a shorter stored sequence is never read past its stored length.
         /// </summary>
         internal bool contient (cla_fjssp p_solution)
         {
            calculerEmpreinte( p_solution );

            for (int i = 0; i < nbDecoupages; i++)
            {
               int indMachine;
               int k;
               bool vbool = true;

               for (indMachine = 0; vbool && indMachine < p_solution.machines.Length; indMachine++)
               {
                  cla_machine machine = p_solution.machines[ indMachine ];
                  if (machine.nbOperations != decoupages[ i ].nbOperations[ indMachine ])
                  {
                     vbool = false;
                  }
                  for (k = 0; vbool && k < machine.nbOperations; k++)
                  {
                     if (machine.operations[ k ].numeroJob != decoupages[ i ].sequences[ indMachine ][ k ])
                     {
                        vbool = false;
                     }
                  }
               }
               if (vbool)
               {
                  return true;
               }
            }
            return false;
         }

         internal bool ajouter (cla_fjssp p_solution)
         {
            // Return false si les découpages y sont déjà
            if (contient( p_solution ))
            {
               return false;
            }

            int k;
            int indMachine, j;
            cla_machine machine;

            // Si la taille de la Liste Taboue n'est pas remplis
            if (nbDecoupages < tailleMax)
            {
               // Each stored sequence is copied value by value, so later changes to the solution
               // do not change what is stored.
               decoupages[ nbDecoupages ] = new Decoupage( p_solution.machines.Length, p_solution.operations.Length );
               indMachine = 0;
               for (; indMachine < p_solution.machines.Length; indMachine++)
               {
                  machine = p_solution.machines[ indMachine ];
                  decoupages[ nbDecoupages ].nbOperations[ indMachine ] = machine.nbOperations;
                  j = 0;
                  for (; j < machine.nbOperations; j++)
                  {
                     decoupages[ nbDecoupages ].sequences[ indMachine ][ j ] = machine.operations[ j ].numeroJob;
                  }
               }
               nbDecoupages++;
            }
            // Sinon on décale les découpages d'un cran et on ajoute le nouveau en première position
            else
            {
               // When full, entries shift up one slot and the new one goes to slot 0. The last one
               // is dropped.
               for (k = tailleMax - 1; k > 0; k--)
               {
                  decoupages[ k ] = decoupages[ k - 1 ];
                  empreintes[ k ] = empreintes[ k - 1 ];
               }
               decoupages[ 0 ] = new Decoupage( p_solution.machines.Length, p_solution.operations.Length );
               indMachine = 0;
               for (; indMachine < p_solution.machines.Length; indMachine++)
               {
                  machine = p_solution.machines[ indMachine ];
                  decoupages[ 0 ].nbOperations[ indMachine ] = machine.nbOperations;
                  j = 0;
                  for (; j < machine.nbOperations; j++)
                  {
                     decoupages[ 0 ].sequences[ indMachine ][ j ] = machine.operations[ j ].numeroJob;
                  }
               }
            }

            return true;
         }
         #endregion

         #region Classe interne Decoupage : Découpage détaillé
         
         internal class Decoupage
         {
            public int[][] sequences;
            public int[] nbOperations;

            public Decoupage (int p_nbMachines, int p_nbOperations)
            {
               sequences = new int[ p_nbMachines ][];
               nbOperations = new int[ p_nbMachines ];

               int k = 0;
               while (k < p_nbMachines)
               {
                  // Each machine's row is sized for every operation, since one machine may hold
                  // all of them.
                  sequences[ k ] = new int[ p_nbOperations ];
                  k++;
               }
            }
         } // Fin classe Decoupage
         #endregion
      }
      #endregion
   }
}

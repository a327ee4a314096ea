/*
 * Fills an Excel worksheet, through late-bound dynamic calls, with the task's list data. It writes
 * an optional title line and report-date line, then a header row named "fields", then a number
 * format for each exported column chosen by its style id, and finally one sheet row per data row.
 * A column is exported when f_Get_Export_Column returns non-null for it. All three column loops
 * skip the same columns in the same order, so the Excel column numbers stay aligned. Progress is
 * reported every 100 rows through f_Fire_StepEvent, and a false reply stops the export with false;
 * _Phase_Tableur records the current step.
 */
using System;

using CalreVo.Tools;

using static ObvaLio.dsListeConfig;



namespace ObvaLio
{
    public partial class claAppExportDataListeParamTache
  {

    //****************************************************************************************
    //* Excel_Sheet_List Data :
    //*   Remplissage d'une feuille de calcul Excel avec les données de la tâche
    //*   Retour True si ok
    //****************************************************************************************  
    private bool f_Excel_Sheet_Data(dynamic p_ExcelSheet)
    {
      //Feuille
      dynamic lRange, lRange2;

      String lValeur;
      String lFormat;
      String lNumberDecimalSeparator = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
      String lNumberGroupSeparator = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator;

      // Integer format built from the culture's group separator, with positive, negative and zero
      // sections; with "," it gives "#,##0;-#,##0;0", set through NumberFormatlocal so local
      // separators are expected.
      String lNumberFormat = "#" + lNumberGroupSeparator + "##0;-#" + lNumberGroupSeparator + "##0;0";


      int lColId;
      int lRowId;

      int lIdXL;          //Numéro de la colonne en Excel
      int lymax;          //Dernière ligne de donnée
      int lHeaderRow;     //Ligne de l'entête des colonnes

      int lId;
      int i;
      int lNbLigne;

      dtListeChampRow lCol;

      _Phase_Tableur = "f_Excel_SheetData/Init";

      lNbLigne = f_Get_RowCount();

      //------------------------------------------------------
      //1. Entête
      //1.1 Nom de la liste
      lHeaderRow = 4;

      // A list name pushes the header row from 4 to 5; the report-date line below does not move
      // it.
      if (!_oclaListe.Nom_Liste.Equals(""))
      {
        lHeaderRow++;

        p_ExcelSheet.Range(f_Excel_GetRangeText(1, 2, 1, _DataTable.Columns.Count - 1)).Merge();
        lRange = p_ExcelSheet.Cells(1, 1);
        lRange.Value = _oclaListe.Nom_Liste;
        lRange.Font.Bold = true;
        lRange.HorizontalAlignment = -4108; //xlCenter

        //1.2 Encadrement
        //**********************************
        lRange2 = p_ExcelSheet.range(f_Excel_GetRangeText(1, 2, 1, _DataTable.Columns.Count - 1));
        // Border indexes 7 to 10 are the left, top, bottom and right edges of the merged title
        // range.
        for (i = 7; i <= 10; i++) //xlEdgeLeft .. xlEdgeRight
        {
          lRange2.borders(i).linestyle = 1;      //xlContinuous
          lRange2.borders(i).weight = -4138;     //xlMedium
        }
      }

      // The export date line is written only when the report date is later than the null date.
      if (_Date_Rapport > claGlobalInfo.XGANTT_DATE_NULLE)
      {
        p_ExcelSheet.Range(f_Excel_GetRangeText(2, 2, 1, _DataTable.Columns.Count - 1)).Merge();
        lRange = p_ExcelSheet.Cells(1, 2);
        lRange.Value = _oclaListe.Bag.Local.GetText(Asy.Id_Res, "_#4054", "Export du %1 à %2", _Date_Rapport.ToShortDateString(), _Date_Rapport.ToLongTimeString());
        lRange.Font.Bold = true;
        lRange.HorizontalAlignment = -4108; //xlCenter

      }
      // Last data row; e.g. 50 rows with a list name gives 50 + 5 = 55, so data fills rows 6 to
      // 55.
      lymax = lNbLigne + lHeaderRow;

      //2. Les colonnes visibles
      _Phase_Tableur = "f_Excel_SheetData/Headers";
      lColId = 0;
      // -------------------------------
      for (lId = 0; lId <= _DataTable.Columns.Count - 1; lId++)
      {
        lCol = f_Get_Export_Column(lId); 
        if (lCol != null)
        {
          lColId++;
          // -------------------------------
          lRange = p_ExcelSheet.Cells(lHeaderRow, lColId);
          lRange.value = lCol.HeaderText;
        }
      }
      // Count of exported columns, so the "fields" header range spans columns 1 to lIdXL.
      lIdXL = lColId;

      // -------------------------------
      lValeur = f_Excel_GetRangeText(lHeaderRow, 1, lHeaderRow, lIdXL);
      lRange = p_ExcelSheet.range(lValeur);
      lRange.name = "fields";

      //2.3 Format
      // --------------------------
      lColId = 0;
      // Must skip exactly the columns the header pass skipped, otherwise formats land on the wrong
      // Excel columns.
      for (lId = 0; lId <= _DataTable.Columns.Count - 1; lId++)
      {
        lCol = f_Get_Export_Column(lId);
        if (lCol != null)
        {
          _Phase_Tableur = $"f_Excel_SheetData/Format Column {lId}";

          lColId++;
          lValeur = f_Excel_GetRangeText(lHeaderRow+1, lColId, lymax, lColId);
          lRange = p_ExcelSheet.range(lValeur);
          i = lCol.id_Style;
          switch (i)
          {
            case 0: //Texte
              lRange.NumberFormatlocal = "@";
              break;
            case 4: // Entier
              lRange.NumberFormatlocal = lNumberFormat;
              break;
            case 10: // Décimal
              if (lCol.DecimalDigits > 0)
              {
                // Two decimal digits with "." and "," give "#,##0.00;-#,##0.00;0.00"; styles
                // missing from this switch keep Excel's default format.
                lFormat = lNumberDecimalSeparator + new string(Char.Parse("0"), (int)lCol.DecimalDigits);
                lValeur = "#" + lNumberGroupSeparator + "##0" + lFormat + ";-#" + lNumberGroupSeparator + "##0" + lFormat + ";0" + lFormat;
                lRange.NumberFormatlocal = lValeur;
              }
              else
              {
                lRange.NumberFormatlocal = lNumberFormat;
              }
              break;
            case 5: //pourcentage
              if (lCol.DecimalDigits > 0)
              {
                lRange.NumberFormatlocal = "0" + lNumberDecimalSeparator + new string(Char.Parse("0"), (int)lCol.DecimalDigits) + "%";
              }
              else
              {
                lRange.NumberFormatlocal = "0%";
              }
              break;
            // Dates are left-aligned, and a number format is set only when f_Export_Get_Format
            // returns a non-empty text.
            case 1: // Date
              lRange.HorizontalAlignment = -4131; //xlLeft
              if (!string.IsNullOrEmpty(f_Export_Get_Format(lColId, lCol, false)))
              {
                lRange.NumberFormatlocal = f_Export_Get_Format(lColId, lCol, false);
              }
              break;
          }
        }
      }

      //3. Affichage des lignes
      _Phase_Tableur = "f_Excel_SheetData/Rows";
      for (i = 0; i <= lNbLigne - 1; i++)
      {
        if (i % 100 == 0)
        {
          int lStepPercent;
          String lStepMessage;

          // Maps row progress into 10..90 percent; e.g. row 200 of 400 gives 10 + floor(0.5 * 80)
          // = 50.
          lStepPercent = (int)Math.Round(10 + Math.Floor((double)i / lNbLigne * 80));
          // #1 and #2 become the first and last row of the coming block; with 250 rows, i = 200
          // gives "201" and "250".
          lStepMessage = _ExportLinesStepMessage.Replace("#1", (i + 1).ToString());
          lStepMessage = lStepMessage.Replace("#2", Math.Min(i + 100, lNbLigne).ToString());


          if (!f_Fire_StepEvent(lStepPercent, lStepMessage))
          {
            return false;
          }
        }

        lColId = 0;
        for (lId = 0; lId <= _DataTable.Columns.Count - 1; lId++)
        {
          lCol = f_Get_Export_Column(lId);
          if (lCol != null)
          {
            _Phase_Tableur = $"f_Excel_SheetData/Row {i} Column {lId}";

            object obj = f_Get_Valeur(_DataTable.Rows[i], lCol);

            if (lCol.id_Style == 1) //Date
            {
              // Date values arrive as text and are parsed; unparsable text and the null date both
              // become an empty cell.
              if (DateTime.TryParse((String)obj, out DateTime d1) == true)
              {
                DateTime dt = d1;
                if (dt == claGlobalInfo.XGANTT_DATE_NULLE)
                {
                  obj = "";
                }
                else if (!string.IsNullOrEmpty(f_Export_Get_Format(lColId, lCol, false)))
                {
                  // With a column format set, the DateTime itself is written so Excel applies the
                  // format set on the range.
                  obj = dt;
                }
                else

                {
                  obj = dt.ToString(f_Export_Get_Format(lColId, lCol, false));
                }
              }
              else
              {
                obj = "";
              }
            }
            else if (lCol.id_Style == 5) //Pourcentage
            {
              // Stored percentages are divided by 100 because the "%" format multiplies by 100;
              // e.g. 25 becomes 0.25 and shows as "25%".
              obj = (Decimal)obj / 100;
            }
            else if (lCol.id_Style == 3) //Oui/Non
            {
              obj = (Boolean)obj;
            }

            lColId++;
            // Data row i goes to sheet row lHeaderRow + i + 1, one cell per call.
            p_ExcelSheet.Cells(lHeaderRow + i + 1, lColId).value = obj;
          }

        }

      }
      lRange = null;

      return true;
    }

  }
}

/*
 * Checks that claBag and two ObvaLio helpers behave as expected: default text with no resources, a
 * journal line's indentation, int-count date arithmetic and a written error log.
 */
using System;
using System.IO;
using System.Linq;
using CalreVo.Kernel;
using ObvaLio;
using Xunit;

namespace Tests
{
    public class ObvaLioCoreTests
    {
        [Fact]
        public void Bag_GetText_SansRessource_RendLeTexteParDefaut_Et_Journal_Ecrit_La_Ligne()
        {
            claBag oBag = new claBag();
            Assert.Equal("Ouverture du planning", oBag.Local.GetText(3, "_#9998", "Ouverture du planning"));

            string strMessage = "Test journal " + Guid.NewGuid().ToString("N");
            oBag.AjouterJournal(strMessage, 1);
            // A second journal opened on the same log name gives the file path for the line to be
            // read back.
            string strFichier = new claJournal("DirectPlanning_Application.log", true).CheminFichier;
            // The log may already hold earlier runs, so the last line with this GUID-marked
            // message is taken.
            string strLigne = File.ReadAllLines(strFichier).Last(l => l.Contains(strMessage));
            // Level 1 appears as four spaces between "] - " and the message.
            Assert.Contains("] - " + new string(' ', 4) + strMessage, strLigne);
        }

        [Fact]
        public void DateAdd_Compte_Entier_Au_Dela_De_Short_Garde_Sa_Valeur()
        {
            DateTime dteDebut = new DateTime(2024, 3, 4, 8, 0, 0);
            // 86400 exceeds short.MaxValue (32767), so the int count must pass whole: 86400
            // seconds is one day.
            Assert.Equal(dteDebut.AddDays(1), DateTimeExtensions.DateAdd("s", 86400, dteDebut));
            Assert.Equal(dteDebut.AddMinutes(40000), DateTimeExtensions.DateAdd("n", 40000, dteDebut));
            // A short count still reaches the same arithmetic: 2 days.
            Assert.Equal(dteDebut.AddDays(2), DateTimeExtensions.DateAdd("d", (short)2, dteDebut));
        }

        [Fact]
        public void Bag_Create_Error_LogFile_Ecrit_Le_Message()
        {
            claBag oBag = new claBag();
            string strFichier = oBag.Create_Error_LogFile("ObvaLioCoreTests", "contenu de l'erreur");
            Assert.Equal("contenu de l'erreur", File.ReadAllText(strFichier));
        }
    }
}

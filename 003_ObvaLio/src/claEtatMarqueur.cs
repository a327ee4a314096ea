/*
 * Mutable state of one numbered marker: a state number starting at 1, an active flag, late and
 * alert flags, reception information and a note. A new instance is inactive, with both flags false
 * and both texts empty.
 */
using System;

namespace ObvaLio
{
    public class claEtatMarqueur
    {
        /// <summary>
        /// Fixed at construction; no setter exists.
        /// </summary>
        private Int16 _Num_Marqueur;
        private Int16 _Num_Etat;
        private bool _Actif;

        private string _InfosReception;

        //Pour le calcul d'affectation / Affichage Red BackGround
        private bool _EnRetard;
        private bool _EnAlerte;

        private string _strNote;

        public claEtatMarqueur(Int16 p_Num_Marqueur)
        {
            _Num_Marqueur = p_Num_Marqueur;
            _Num_Etat = 1;
            _Actif = false;
            _EnRetard = false;
            _EnAlerte = false;
            _InfosReception = "";
            _strNote = string.Empty;
        }
        ~claEtatMarqueur() { }
        public Int16 NumMarqueur
        {
            get { return _Num_Marqueur; }
        }
        public Int16 Num_Etat
        {
            get { return this._Num_Etat; }
            set { this._Num_Etat = value; }
        }
        public bool Actif
        {
            get { return this._Actif; }
            set { this._Actif = value; }
        }

        //Pour le calcul d'affectation
        public bool EnRetard
        {
            get { return this._EnRetard; }
            set { this._EnRetard = value; }
        }

        //Pour le calcul d'affectation
        public bool EnAlerte
        {
            get { return this._EnAlerte; }
            set { this._EnAlerte = value; }
        }

        public string InfosReception
        {
            get { return this._InfosReception; }
            set { this._InfosReception = value; }
        }

        public string Note
        {
            get { return _strNote; }
            set { _strNote = value; }
        }

    }
}

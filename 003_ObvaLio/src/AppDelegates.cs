/*
 * Declares delegate types for four return types (object, bool, DateTime, decimal), each in three
 * shapes: two Int32 arguments, one Int32 argument, or none. The dteTD family repeats the dteD
 * signatures exactly. Because they are separate delegate types, they do not convert to one another
 * implicitly, so a method group must be bound to the type the receiving code expects.
 */
using System;

namespace ObvaLio
{
    #region "Delegate object D1(int c1, int c2)"
    public delegate object D1(Int32 c1, Int32 c2);
    #endregion

    #region "Delegate object D2(int c1)"
    public delegate object D2(Int32 c1);
    #endregion

    #region "Delegate object D3()"
    public delegate object D3();
    #endregion

    #region "Delegate bool blnD1(int c1, int c2)"
    public delegate bool blnD1(Int32 c1, Int32 c2);
    #endregion

    #region "Delegate bool blnD2(int c1)"
    public delegate bool blnD2(Int32 c1);
    #endregion

    #region "Delegate bool blnD3()"
    public delegate bool blnD3();
    #endregion

    #region "Delegate Date dteD1(int c1, int c2)"
    public delegate DateTime dteD1(Int32 c1, Int32 c2);
    #endregion

    #region "Delegate Date dteD2(int c1)"
    public delegate DateTime dteD2(Int32 c1);
    #endregion

    #region "Delegate Date dteD3()"
    public delegate DateTime dteD3();
    #endregion

    #region "Delegate Date dteTD1(int c1, int c2)"
    /// <summary>
    /// Same signature as dteD1, but a dteD1 instance cannot be assigned to a dteTD1 variable
    /// without wrapping it, e.g. new dteTD1(d.Invoke).
    /// </summary>
    public delegate DateTime dteTD1(Int32 c1, Int32 c2);
    #endregion

    #region "Delegate Date dteTD2(int c1)"
    public delegate DateTime dteTD2(Int32 c1);
    #endregion

    #region "Delegate Date dteTD3()"
    public delegate DateTime dteTD3();
    #endregion

    #region "Delegate decimal decD1(int c1, int c2)"
    public delegate decimal decD1(Int32 c1, Int32 c2);
    #endregion

    #region "Delegate decimal decD2(int c1)"
    public delegate decimal decD2(Int32 c1);
    #endregion

    #region "Delegate decimal decD3()"
    public delegate decimal decD3();
    #endregion
}

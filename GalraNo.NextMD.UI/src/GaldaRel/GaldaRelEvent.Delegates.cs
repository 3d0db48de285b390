/*
 * Declares a parameterless public event delegate and an internal sender-plus-args handler
 * constrained to EventArgs.
 */
namespace GalraNo.GaldaRel
{
    using System;

    public delegate void GaldaRelEvent();

    internal delegate void GaldaRelEventHandler<T>(object sender, T e)
        where T : EventArgs;

}

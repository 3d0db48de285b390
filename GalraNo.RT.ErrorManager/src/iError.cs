/*
 * Contract for an error object: description, number, a logging method, a settable error count and
 * last RTError code.
 */
namespace GalraNo.RT.ErrorManager
{
	using System;

    public interface iError
    {
        String Description { get; }
        Int32 Number { get; }
        
        void Log(String ErrorMSG, String Module, String Function);

        Int32 NumberOfErrors { get; set; }
        RTError LastError { get; set; }
    }
}

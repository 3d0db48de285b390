/*
 * Maps batch state text from the grid to QuaviNiatryState values.
 */
using System;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Core
{
    public class BatchStateHelper
    {
        public static QuaviNiatryState.State GetStateFromString(string stateString)
        {
            // ToUpper makes the match case-insensitive, so "inprocess" maps to INPROCESS. An empty
            // or unknown string reaches the throw below, and a null string throws
            // NullReferenceException.
            switch (stateString.ToUpper())
            {
                case "NEW":
                    return QuaviNiatryState.State.NEW;
                case "INPROCESS":
                    return QuaviNiatryState.State.INPROCESS;
                case "SUCCESS":
                    return QuaviNiatryState.State.SUCCESS;
                case "FINISHED":
                    return QuaviNiatryState.State.FINISHED;
                case "FAILED":
                    return QuaviNiatryState.State.FAILED;
            }

            throw new Exception("Unable to Determine Batch State from StateString");
        }
    }
}

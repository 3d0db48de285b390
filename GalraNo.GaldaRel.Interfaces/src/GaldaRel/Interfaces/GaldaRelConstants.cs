namespace GalraNo.GaldaRel.Interfaces
{
    /// <summary>Names the agents write into the rows they create.</summary>
    internal static class GaldaRelConstants
    {
        /// <summary>The creating program of the documents the partial CCD agent queues.</summary>
        public const string PHR = "PHR";
    }
}

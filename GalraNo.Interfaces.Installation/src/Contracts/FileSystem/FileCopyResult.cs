/*
 * An operation outcome that also carries the list of files a copy produced.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    public class FileCopyResult : OperationResult
    {
        public List<string> CopiedFiles { get; set; }
    }
}

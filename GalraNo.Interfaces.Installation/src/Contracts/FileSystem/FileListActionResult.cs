/*
 * An operation outcome that also carries the files an action over a file list completed.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    public class FileListActionResult : OperationResult
    {
        public List<string> CompletedFiles { get; set; }
    }
}

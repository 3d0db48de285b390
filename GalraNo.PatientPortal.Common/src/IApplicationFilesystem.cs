/*
 * Abstraction over file and directory access, with text and binary reads and writes, plus two root
 * paths: one executable and one writable.
 */
namespace GalraNo.PatientPortal.Common
{
   public interface IApplicationFilesystem
   {
      void CreateDirectory(string path);
      bool DirectoryExists(string path);
      string ExecutableRoot
      {
         get;
      }
      bool FileExists(string path);
      byte[] ReadBinaryFile(string path);
      string ReadTextFile(string path);
      string WritableRoot
      {
         get;
      }
      void WriteBinaryFile(string path,byte[] content);
      void WriteTextFile(string path,string content);
   }
}

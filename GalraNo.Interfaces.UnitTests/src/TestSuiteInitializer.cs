/*
 * Before each test, the machine's ngconfig INI file is swapped for a fixed test configuration, and
 * the original is put back afterwards. SetUp calls ngConfigSetup, which first makes sure the temp
 * directory exists, then moves the live file into it, then writes the test content at the live
 * path. TearDown and Dispose share the restore step: they delete the test file and move the parked
 * copy back. The file system is the only shared state, and whether a parked copy exists decides
 * whether anything is restored.
 */
using System;
using NUnit.Framework;

using GalraNo.Core.ExceptionHandling;
using System.IO;
using GalraNo.Core;

[SetUpFixture]
public class TestSuiteInitializer : IDisposable
{
    /// <summary>
    /// This live config path gets the test content while tests run.
    /// </summary>
    private const string INI_FILE = @"C:\Windows\ngconfig.ini";
    /// <summary>
    /// The live file is parked here, and its presence is the signal that a restore is due.
    /// </summary>
    private const string INI_FILE_MOVE = @"C:\TempINI\ngconfig.ini";
    private const string TEMP_INI_DIR = @"C:\TempINI\";


    public TestSuiteInitializer()
    {
        Console.WriteLine("Constructing TestSuiteInitializer.");
    }

    ~TestSuiteInitializer()
    {
        Dispose();
        Console.WriteLine("Destructing TestSuiteInitializer.");
    }

    [SetUp]
    public void SetUp()
    {
        ngConfigSetup();
        Console.WriteLine("Setup TestSuiteInitializer.");
    }

    private void ngConfigSetup()
    {
        CreateDirectories();
        MoveIniFile(INI_FILE, INI_FILE_MOVE);
        // As a verbatim string, every line after the first keeps its leading indentation in the
        // written file, and the last key is written with an empty value.
        WriteNewIniFile(INI_FILE, @"[ENVIRONMENT]
                    LocalDirectory=c:\GalraNo
                    ServerDrive=c:\galrano
                    VersionControlFile=GalraNo.vcf
                    TargetEnvironment=Interface58UD2
                    SystemStable=True
                    ShellProgram=NGAppLauncher.exe
                    ShellProgramDesc=GalraNo
                    ErrorLogfile=c:\galrano\Errorlog\NGODBCError.log

                    [Data Sources]
                    Source1=Interface58UD2
                    ReportSource1=NGReport

                    [Interface58UD2]
                    UID=<db-user>
                    PWD=<db-password>

                    [NGReport]
                    UID=#<encrypted-report-user>
                    PWD=#<encrypted-report-password>
                     
                    [General Options]
                    View_TopTB=both
                    DisplaySql=2

                    [Export]
                    DefaultFolder=c:\GalraNo

                    [WorkFlow]
                    UseMail=0

                    [ToolsMenu]
                    count=0

                    [Templates]
                    TemplatePath=C:\GalraNo\Devl\EMR\Templates\
                    [Customize Tree]
                    Alphabetized=1
                    MedRecViewBy=Documents
                    [LOGON]
                    Pin_Usage=Y
                    Last_Enterprise=00001
                    Last_Provider=0001
                    Last_Operator=0
                    [USER_PREFERENCES]
                    BackColor=0,128,128
                    [TEMPLATE_PRINTING]
                    LabelTemplate_Id=");
    }    

    public void CreateDirectories()
    {
        // The directory must exist before MoveIniFile, because File.Move does not create missing
        // folders.
        if (!Directory.Exists(TEMP_INI_DIR))
        {
            Directory.CreateDirectory(TEMP_INI_DIR);
        }
        else if (File.Exists(TEMP_INI_DIR))
        {
            DeleteFile(INI_FILE_MOVE);
        }
    }

    public void WriteNewIniFile(string filename, string fileContent)
    {
        File.WriteAllText(filename, fileContent);
    }

    public void DeleteFile(string filepath)
    {
        File.Delete(filepath);
    }

    public void MoveIniFile(string sourceFile, string destFile)
    {
        // The special handling applies only when parking the live file, not when restoring it.
        if (sourceFile == INI_FILE && destFile == INI_FILE_MOVE)
        {
            // A parked copy already exists, so it is kept, and any live file goes to a timestamped
            // name instead, since File.Move throws if the destination exists.
            if (File.Exists(INI_FILE_MOVE))
            {
                if (File.Exists(INI_FILE))
                {
                    // Colons are stripped from the time because they are not allowed in Windows
                    // file names.
                    File.Move(sourceFile, @"C:\TempINI\ngconfig" + DateTime.Now.ToLongDateString() + DateTime.Now.ToLongTimeString().Replace(":", string.Empty) + ".ini");
                }
                // Both branches return without touching the existing parked copy.
                return;
            }
        }

        // If there is no live file, nothing is parked and TearDown later finds nothing to restore.
        if (File.Exists(sourceFile))
        {
            File.Move(sourceFile, destFile);
        }
    }

    [TearDown]
    public void TearDown()
    {
        // The test file is deleted first because File.Move will not overwrite the destination.
        if (File.Exists(INI_FILE_MOVE))
        {
            DeleteFile(INI_FILE);
            // Moving back from the parked path skips the special case, so this is a plain move.
            MoveIniFile(INI_FILE_MOVE, INI_FILE);
        }

        Console.WriteLine("Tearing down TestSuiteInitializer.");
    }

    public void Dispose()
    {
        Console.WriteLine("Disposing TestSuiteInitializer.");
        // This repeats TearDown's restore, so if TearDown has already moved the file back, the
        // check fails and nothing happens.
        if (File.Exists(INI_FILE_MOVE))
        {
            DeleteFile(INI_FILE);
            MoveIniFile(INI_FILE_MOVE, INI_FILE);            
        }
        GC.SuppressFinalize(this);
    }    
}

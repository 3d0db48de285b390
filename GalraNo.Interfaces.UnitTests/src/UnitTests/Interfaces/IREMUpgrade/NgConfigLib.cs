/*
 * Supplies a fixed INI-style configuration text as a compile-time constant. The text is organised
 * into bracketed sections of key=value pairs covering environment paths, data-source names with
 * per-source credentials, and logon, display and template preferences.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
  public class NgConfigLib
  {
     /// <summary>
     /// As a verbatim string, every line after the first keeps the indentation written in the
     /// source, and the text ends on a key with an empty value. Any parser fed this text must
     /// therefore tolerate leading whitespace before section headers and keys, and a blank final
     /// value.
     /// </summary>
     public const string FILE_CONTENT = @"[ENVIRONMENT]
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
                    UID=galrano
                    PWD=<password>

                    [NGReport]
                    UID=#<encrypted-user-id>
                    PWD=#<encrypted-password>
                     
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
                    LabelTemplate_Id=";
  }
}

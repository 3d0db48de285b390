/*
 * Attaches FilePathValidator to a configuration property; each read of ValidatorInstance returns a
 * new validator.
 */
using System.Configuration;

namespace GalraNo.Hie.Configuration.Validators
{
  public class FilePathValidatorAttribute : ConfigurationValidatorAttribute
  {
    public override ConfigurationValidatorBase ValidatorInstance
    {
      get
      {
        return new FilePathValidator();
      }
    }
  }
}

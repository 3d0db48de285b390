/*
 * A System.Configuration validator for string settings that must name an existing file. Null or
 * empty values pass, and a path with no file behind it throws ConfigurationErrorsException.
 */
using System;
using System.Configuration;
using System.IO;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration.Validators
{
  public class FilePathValidator : ConfigurationValidatorBase
  {
    public override bool CanValidate(Type type)
    {
      return type == typeof (string) ;
    }

    public override void Validate(object value)
    {
      if (value == null || value.ToString().IsNullOrEmpty())
      {
        // This is not our job.
        return;
      }

      // File.Exists also returns false for directories, for invalid paths and when access is
      // denied, so all of these fail. A relative path is resolved against the process's current
      // directory.
      if (! File.Exists(value.ToString()))
      {
        throw new ConfigurationErrorsException("No file found in the following path: " + value);
      }
    }
  }
}

/*
 * Turns a FolderBo into an ebXML RegistryPackageType that represents an XDS folder. Map checks its
 * argument, stores it in the folder field and calls CreateFolderRegistryPackage, which reads only
 * that field. That method fills in the id, name, description, logical id, classifications from the
 * representation codes, and two external identifiers for the folder's unique id and patient id. It
 * adds the LastUpdateTime slot, status and version info only when those values are present. The
 * folder field is overwritten by each Map call and still holds the last folder after Map returns.
 */
using System;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class XdsFolderRegistryPackageMapper : IMapper<FolderBo, RegistryPackageType>
    {
        /// <summary>
        /// Set by Map and read by CreateFolderRegistryPackage. It keeps the last mapped folder
        /// until the next Map call replaces it.
        /// </summary>
        private FolderBo folder;
        /// <summary>
        /// Builds the LastUpdateTime slot. It is created once per mapper and reused on every Map
        /// call.
        /// </summary>
        private readonly XdsSlotBuilder slotBuilder;

        public XdsFolderRegistryPackageMapper()
        {
            slotBuilder = new XdsSlotBuilder();
        }

        #region Implementation of IMapper<FolderBo,RegistryPackageType>

        /// <summary>
        /// Throws ArgumentNullException for a null argument. Any other FolderBo is mapped as it
        /// stands, so a null Name, Description or FolderId is copied into the output unchanged.
        /// </summary>
        public RegistryPackageType Map(FolderBo folderBo)
        {
            if (folderBo == null)
            {
                throw new ArgumentNullException("folderBo", "A Folder business object was expected.");
            }
            // Must be assigned before CreateFolderRegistryPackage runs, because that method takes
            // all its input from this field.
            folder = folderBo;
            return CreateFolderRegistryPackage();
        }

        private RegistryPackageType CreateFolderRegistryPackage()
        {
            // The package id is FolderId. The same value is used as registryObject in the external
            // identifiers and as classifiedObject in the classifications, which is how those
            // entries point back to this package.
            var registryPackageType = new RegistryPackageType
                                          {
                                              id = folder.FolderId,
                                              objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:RegistryPackage",
                                              Name = new InternationalStringType
                                                       {
                                                           LocalizedString =
                                                               new[]
                                                                                                                  {
                                                                                                                      new LocalizedStringType
                                                                                                                          {
                                                                                                                              // Name holds a single localized string with only its
                                                                                                                              // value set. A null folder Name gives a null value
                                                                                                                              // here.
                                                                                                                              value =
                                                                                                                                  folder
                                                                                                                                  .
                                                                                                                                  Name
                                                                                                                          }
                                                                                                                  }
                                                       },
                                              Description = new InternationalStringType
                                                                {
                                                                    LocalizedString = new[]
                                                                                          {
                                                                                              new LocalizedStringType
                                                                                                  {
                                                                                                      // Description has the same one-entry shape as Name.
                                                                                                      value =
                                                                                                          folder
                                                                                                          .
                                                                                                          Description
                                                                                                  }
                                                                                          }
                                                                },
                                              lid = folder.LogicalId,                                              
                                              Classification = CreateFolderClassifications(folder.RepresentationCodes ?? Enumerable.Empty<XdsCodeBo>(), folder.FolderId),
                                              ExternalIdentifier = new[]
                                                                       {
                                                                           new ExternalIdentifierType
                                                                               {
                                                                                   // Each external identifier gets a new random
                                                                                   // urn:uuid id on every call, so mapping the same
                                                                                   // folder twice gives different ids.
                                                                                   id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
                                                                                   registryObject = folder.FolderId,
                                                                                   identificationScheme = "urn:uuid:75df8f67-9973-4fbe-a900-df66cefecc5a",
                                                                                   value = folder.UniqueId,
                                                                                   Name =
                                                                                       new InternationalStringType
                                                                                           {
                                                                                               LocalizedString =
                                                                                                   new[]
                                                                                                       {
                                                                                                           new LocalizedStringType
                                                                                                               {
                                                                                                                   // This name labels the identifier whose scheme
                                                                                                                   // carries the folder's UniqueId as its value.
                                                                                                                   value = "XDSFolder.uniqueId"
                                                                                                               }
                                                                                                       }
                                                                                           }
                                                                               },
                                                                           new ExternalIdentifierType
                                                                               {
                                                                                   id = string.Format("urn:uuid:{0}",Guid.NewGuid()),
                                                                                   registryObject = folder.FolderId,
                                                                                   identificationScheme = "urn:uuid:f64ffdf0-4b97-4e06-b79f-a52b38ec2f8a",
                                                                                   value = folder.Patient!=null ? folder.Patient.ToHl7String() : string.Empty,
                                                                                   Name =
                                                                                       new InternationalStringType
                                                                                           {
                                                                                               LocalizedString =
                                                                                                   new[]
                                                                                                       {
                                                                                                           new LocalizedStringType
                                                                                                               {
                                                                                                                   // This name labels the patient identifier. Its value
                                                                                                                   // comes from DomainPatientIdBo.ToHl7String, or is
                                                                                                                   // empty when Patient is null. The FolderBo
                                                                                                                   // constructor assigns a Patient, so null only occurs
                                                                                                                   // if the property was set to null later.
                                                                                                                   value = "XDSFolder.patientId"
                                                                                                               }
                                                                                                       }
                                                                                           }
                                                                               }
                                                                       }
                                          };

            #region Slots

            // Slot is left unset when LastUpdateTime has no value. Otherwise the time is written
            // once, formatted by ToHl7DtmString.
            if (folder.LastUpdateTime.HasValue)
            {
                // Assigns a new one-element array, so this slot is the only one on the package.
                registryPackageType.Slot = new[]
                                               {
                                                   slotBuilder.Build(
                                                       XdsSlotName.LastUpdateTime,
                                                       new[] {folder.LastUpdateTime.Value.ToHl7DtmString()})
                                               };
            }

            #endregion

            #region Status

            // Status stays unset when the folder's Status is null or empty. Otherwise
            // XdsExtensions.GetStatus turns the stored text into the value written out.
            if (!string.IsNullOrEmpty(folder.Status))
            {
                registryPackageType.status = XdsExtensions.GetStatus(folder.Status);
            }
            #endregion

            #region VersionInfo

            // VersionInfo is added only when Version has text, and is built by
            // XdsHelpers.CreateVersionInfo.
            if (!string.IsNullOrEmpty(folder.Version))
            {
                registryPackageType.VersionInfo = XdsHelpers.CreateVersionInfo(folder.Version);

            }
            #endregion

            return registryPackageType;
        }

        /// <summary>
        /// Produces one ClassificationType per code, in input order. An empty sequence gives an
        /// empty array, and the caller passes an empty sequence when RepresentationCodes is null,
        /// so Classification is never null.
        /// </summary>
        private static ClassificationType[] CreateFolderClassifications(System.Collections.Generic.IEnumerable<XdsCodeBo> codeBos, string folderId)
        {
            #region Classifications

            // Each classification gets a new random urn:uuid id and points back to the folder
            // through classifiedObject. All of them share the same fixed scheme UUID.
            var classifications = codeBos.Select(codeBo =>
                                          new ClassificationType
                                              {
                                                  id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
                                                  classificationScheme = "urn:uuid:1ba97051-7806-41a8-a48b-8fce7af683c5",
                                                  classifiedObject = folderId,
                                                  nodeRepresentation = codeBo.Code,
                                                  Name =
                                                      new InternationalStringType
                                                          {
                                                              LocalizedString =
                                                                  new[]
                                                                      {
                                                                          new LocalizedStringType
                                                                              {
                                                                                  // The code itself serves as both nodeRepresentation
                                                                                  // and display name, so two codes with equal Code but
                                                                                  // different schemes show the same name.
                                                                                  value = codeBo.Code
                                                                              }
                                                                      }
                                                          },
                                                  Slot = new[]
                                                             {
                                                                 new SlotType1
                                                                     {
                                                                         // The coding scheme goes in a slot named
                                                                         // codingScheme with a single value. A null
                                                                         // CodingScheme gives a one-element list that holds
                                                                         // null.
                                                                         name = "codingScheme",
                                                                         ValueList =
                                                                             new ValueListType
                                                                                 {
                                                                                     Value =
                                                                                         new[]
                                                                                             {
                                                                                                 codeBo.CodingScheme
                                                                                             }
                                                                                 }
                                                                     }
                                                             }
                                              }).ToArray();

            #endregion
            // The array is fully built here by ToArray, so any later change to the folder's code
            // list does not affect it.
            return classifications;
        }

        #endregion
    }
}

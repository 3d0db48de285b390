/*
 * Builds a Rhino Mocks IUserPermissions whose flag properties each return the matching argument.
 * Repeat.Any lets a property be read any number of times.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager
{
    class UserPermissionsHelper
    {
        public static IUserPermissions GetUserPermissions(bool viewPermission, bool updatePermission, bool addPermission, bool deletePermission, bool viewOrphaned, bool batchExport, bool orphanRecords)
        {
            IUserPermissions perms = MockRepository.GenerateMock<IUserPermissions>();
            perms.Expect(x => x.Add).Return(addPermission).Repeat.Any();
            perms.Expect(x => x.View).Return(viewPermission).Repeat.Any();
            perms.Expect(x => x.Update).Return(updatePermission).Repeat.Any();
            perms.Expect(x => x.Delete).Return(deletePermission).Repeat.Any();
            perms.Expect(x => x.ViewOrphaned).Return(viewOrphaned).Repeat.Any();
            perms.Expect(x => x.BatchExport).Return(batchExport).Repeat.Any();
            // The orphanRecords argument feeds AllowOrphan, and viewOrphaned feeds ViewOrphaned,
            // so argument order matters.
            perms.Expect(x => x.AllowOrphan).Return(orphanRecords).Repeat.Any();

            return perms;
        }
    }
}

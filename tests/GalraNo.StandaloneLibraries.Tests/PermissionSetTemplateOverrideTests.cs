using GalraNo.Shared.PermissionSets;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    /// <summary>Overrides for a template block beyond the blocks that a permission set holds so far.</summary>
    public class PermissionSetTemplateOverrideTests
    {
        [Fact]
        public void OverridesForATemplateTwoBlocksAheadAddTheBlocksBetween()
        {
            var set = new PermissionSet();

            // 'G' (64 + view 1 + add 2 + update 4) for the first token of template block 2.
            set.MergeOverRides(2, PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN, "G");

            Assert.Equal('G', set.GetPermissionString(2, PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN)[0]);
            Assert.Equal('@', set.GetPermissionString(1, PERMISSION_TOKEN_TYPE.TEMPLATE_TOKEN)[0]);
        }
    }
}

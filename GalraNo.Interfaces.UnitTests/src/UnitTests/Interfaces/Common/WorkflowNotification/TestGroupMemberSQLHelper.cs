/*
 * Checks how GroupMemberSQLHelper turns a list of notification group ids into SQL.
 * GetGroupIdSegment formats one id by its position, BuildGroupsSet joins those segments into a
 * parenthesised list, and BuildGroupMemberQuery puts that list into the IN clause of the member
 * query.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.WorkflowNotification
{
	using GalraNo.Interfaces.Common.WorkflowNotification;
	using NUnit.Framework;
	using System.Collections.Generic;

    [TestFixture]
    public class TestGroupMemberSQLHelper
    {
        [Test]
        public void Test_Build_Group_Member_Query()
        {
            var groupIds = new List<string> { "1", "2", "3" };

            var query = GroupMemberSQLHelper.BuildGroupMemberQuery(groupIds);

            Assert.AreEqual(query.Sql, "SELECT DISTINCT x.user_id FROM res_notify_xref AS x LEFT JOIN user_mstr AS u ON x.user_id = u.user_id WHERE u.delete_ind = 'N' AND x.res_notify_id IN (1, 2, 3)");
            // The ids are written into the SQL text itself, so the query carries no parameters.
            Assert.AreEqual(query.SmartParams.Count, 0);
        }
       
        [Test]
        public void Test_Build_Group_Set()
        {
            var set = GroupMemberSQLHelper.BuildGroupsSet(new List<string> { "1", "7", "3" });

            Assert.AreEqual(set, "(1, 7, 3)");
        }

        [Test]
        public void Test_Get_Group_Id_Segment_With_First_Group()
        {
            var segment = GroupMemberSQLHelper.GetGroupIdSegment(0, "99");

            Assert.AreEqual(segment, "99");
        }

        [Test]
        public void Test_Get_Group_Id_Segment_With_Non_First_Group()
        {
            var segment = GroupMemberSQLHelper.GetGroupIdSegment(1, "88");

            // Any index after zero gets a leading comma and space, which is how "1", "7", "3"
            // becomes (1, 7, 3) in the set test above.
            Assert.AreEqual(segment, ", 88");
        }
    }
}

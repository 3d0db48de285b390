/*
 * Unit tests that pin down how ChangeResultHelper turns a single match input result, or a list of
 * change results, into one MatchChangeResult. Each test builds its input inline, calls one static
 * helper method and asserts on the returned Status and, where failures occur, on the combined
 * Error text.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
    using GalraNo.Interfaces.QueueManager.Matching;

    [TestFixture]
    class TestChangeResultHelper
    {
        #region ChangeResultHelper CreateFromErrorInputResult Tests

        [Test]
        public void Test_Create_From_Error_Input_Result_With_Error_Input()
        {
            // An Error-typed input is expected to come back as Failed, with its Error text carried
            // over unchanged.
            var result = ChangeResultHelper.CreateFromErrorInputResult(new BaseMatchInputResult { Type = MatchInputType.Error, Error = "2+2=5" });

            Assert.AreEqual(MatchChangeStatus.Failed, result.Status);
            Assert.AreEqual("2+2=5", result.Error);
        }

        [Test]
        public void Test_Create_From_Error_Input_Result_With_Cancel_Input()
        {
            // Cancel is expected to map to NoChange rather than Failed, and no Error is set on the
            // input.
            var result = ChangeResultHelper.CreateFromErrorInputResult(new BaseMatchInputResult { Type = MatchInputType.Cancel });

            Assert.AreEqual(MatchChangeStatus.NoChange, result.Status);
        }

        #endregion

        #region ChangeResultHelper CreateFromList Tests

        [Test]
        public void Test_Create_From_List_With_Single_Error_In_List()
        {
            // A single failure between two successes is enough to make the combined status Failed.
            var result = ChangeResultHelper.CreateFromList(new List<MatchChangeResult>
            {
                new MatchChangeResult { Status = MatchChangeStatus.Success },
                new MatchChangeResult { Status = MatchChangeStatus.Failed, Error = "Error" },
                new MatchChangeResult { Status = MatchChangeStatus.Success }
            });

            Assert.AreEqual(MatchChangeStatus.Failed, result.Status);
            // Even one error is followed by Environment.NewLine, so the expected text depends on
            // the platform's line ending.
            Assert.AreEqual("Error" + Environment.NewLine, result.Error);
        }

        [Test]
        public void Test_Create_From_List_With_Multiple_Errors_In_List()
        {
            var result = ChangeResultHelper.CreateFromList(new List<MatchChangeResult>
            {
                new MatchChangeResult { Status = MatchChangeStatus.Success },
                new MatchChangeResult { Status = MatchChangeStatus.Failed, Error = "Error1" },
                new MatchChangeResult { Status = MatchChangeStatus.Failed, Error = "Error2" }
            });

            Assert.AreEqual(MatchChangeStatus.Failed, result.Status);
            // Errors are expected in list order, each followed by Environment.NewLine: "Error1",
            // newline, "Error2", newline.
            Assert.AreEqual("Error1" + Environment.NewLine + "Error2" + Environment.NewLine, result.Error);
        }

        [Test]
        public void Test_Create_From_List_With_Successes()
        {
            var result = ChangeResultHelper.CreateFromList(new List<MatchChangeResult>
            {
                new MatchChangeResult { Status = MatchChangeStatus.Success },
                new MatchChangeResult { Status = MatchChangeStatus.Success },
                new MatchChangeResult { Status = MatchChangeStatus.Success }
            });

            // With no failures the combined status is Success; the Error text is not checked in
            // this case.
            Assert.AreEqual(MatchChangeStatus.Success, result.Status);
        }

        #endregion
    }
}

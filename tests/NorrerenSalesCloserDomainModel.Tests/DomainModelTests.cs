using Norreren.SalesCloser.DomainModel;
using Xunit;

namespace Norreren.SalesCloser.DomainModel.Tests
{
    public class DomainModelTests
    {
        static SMStage Stage(string id)
        {
            return new SMStage { ID = id, StageName = "Qualify", StageDescription = "first", StageProcessID = "p1",
                StageNumber = 2, StageProbability = 40, StageStepsList = new[] { new SMStep { StepTitle = "Call" } } };
        }

        [Fact]
        public void NodesAreEqualByIdAlone()
        {
            SMStage a = Stage("s1"), b = Stage("s1");
            b.StageName = "Other";
            Assert.True(a.Equals(b));
            Assert.False(a.Equals(Stage("s2")));
            Assert.False(a.Equals(null));
            Assert.True(new SMProcess { ID = "p" }.Equals(new SMProcess { ID = "p", ProcessName = "x" }));
            Assert.False(new SMProcess { ID = "p" }.Equals(new SMProcess { ID = "q" }));
        }

        [Fact]
        public void StageCloneCopiesTextAndSharesSteps()
        {
            SMStage stage = Stage("s1");
            SMStage copy = (SMStage)stage.Clone();
            Assert.Equal(stage, copy);
            Assert.Equal("Qualify", copy.StageName);
            Assert.Equal("p1", copy.StageProcessID);
            Assert.NotSame(stage.StageStepsList, copy.StageStepsList);
            Assert.Same(stage.StageStepsList[0], copy.StageStepsList[0]);
            Assert.Equal(0, copy.StageNumber);
            Assert.Equal(SMNodeType.Stage, copy.NodeType);
            Assert.Equal("Qualify", copy.NodeText);
        }

        [Fact]
        public void ProcessCloneSharesStagesAndDropsStatus()
        {
            SMProcess process = new SMProcess { ID = "p1", ProcessName = "Sales", ProcessDescription = "d", ProcessStatus = "Active",
                ProcessStages = new[] { Stage("s1") } };
            SMProcess copy = (SMProcess)process.Clone();
            Assert.Equal(process, copy);
            Assert.Same(process.ProcessStages[0], copy.ProcessStages[0]);
            Assert.Null(copy.ProcessStatus);
            Assert.Equal(SMNodeType.Process, copy.NodeType);
        }
    }
}

extern alias sample001;
using Xunit;
using static SampleTests.Ui;
using Form1 = sample001::LKCSharpSamplePrint.Form1;

namespace SampleTests
{
	public class Sample001Tests
	{
		[Fact]
		public void ConnectAndDisconnectSwitchTheButtons()
		{
			using (new StandIn())
			using (var form = Show(new Form1())) {
				TypeIp(form, "127.0.0.1");
				Assert.Empty(Click(form, "Connect"));
				Assert.True(Button(form, "Print Page Mode(Right 90)").Enabled);
				Assert.Empty(Click(form, "Disconnect"));
				Assert.True(Button(form, "Connect").Enabled);
				Assert.False(Button(form, "Print Page Mode(Right 90)").Enabled);
			}
		}

		[Fact]
		public void ANonzeroStatusPrintsNothing()
		{
			using (var printer = new StandIn("-s 32"))
			using (var form = Show(new Form1())) {
				TypeIp(form, "127.0.0.1");
				Click(form, "Connect");
				Assert.Equal(new[] { "Printer Status get Error ErrorCode = 32" }, Click(form, "Print Text"));
				Assert.DoesNotContain("Chicken", printer.Text);
			}
		}
	}
}

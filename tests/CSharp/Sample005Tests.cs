using System.Windows.Forms;
using LKCSharpSampleBM;
using Xunit;
using static SampleTests.Ui;

namespace SampleTests
{
	public class Sample005Tests
	{
		[Fact]
		public void ConnectAndDisconnectSwitchTheButtons()
		{
			using (new StandIn())
			using (var form = Show(new Form1())) {
				TypeIp(form, "127.0.0.1");
				Assert.Empty(Click(form, "Connect"));
				Assert.False(Button(form, "Connect").Enabled);
				Assert.True(Button(form, "Print Text").Enabled);
				Assert.Empty(Click(form, "Disconnect"));
				Assert.True(Button(form, "Connect").Enabled);
				Assert.False(Button(form, "Print Text").Enabled);
			}
		}

		[Fact]
		public void ConnectWithNothingListeningFails()
		{
			using (var form = Show(new Form1())) {
				TypeIp(form, "127.0.0.1");
				Assert.Equal(new[] { "Open Port Failed" }, Click(form, "Connect"));
				Assert.False(Button(form, "Print Text").Enabled);
			}
		}
	}
}

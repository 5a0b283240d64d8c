/*
 * Checks that _Send returns false, rather than throwing, in two bad setups: a country key and
 * sender with no plus, and an api that is not a URI.
 */
using App_WhatsApp;
using Xunit;

namespace AppWhatsApp.Tests
{
    public class SendWhatsappTests
    {
        [Fact]
        public void Send_returns_false_when_the_state_key_and_sender_hold_no_plus()
        {
            var sender = new Send_Whatsapp("http://127.0.0.1:1/send", "555000111", "555000222", "hi", "user", "token", "966", "");
            Assert.False(sender._Send());
        }

        [Fact]
        public void Send_returns_false_when_the_api_is_not_a_uri()
        {
            var sender = new Send_Whatsapp("not a uri", "555000111", "555000222", "hi", "user", "token", "+966", "");
            Assert.False(sender._Send());
        }
    }
}

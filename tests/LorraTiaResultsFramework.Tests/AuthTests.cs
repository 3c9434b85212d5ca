using System.Collections.Generic;
using System.Collections.Specialized;
using LorraTia.Results.BusinessLogic;
using LorraTia.Results.Framework;
using Xunit;

namespace LorraTiaResultsFramework.Tests
{
    public class AuthTests
    {
        [Fact]
        public void EmbeddedLoginAcceptsTheStoredPasswordAndRefusesAnother()
        {
            var user = (ResultsUser)ApiFixture.Api.EmbeddedLogin("CLERK", "CLERKPASS", new Dictionary<string, object>());
            Assert.Equal("CLERK", user.userName);
            Assert.Equal("2", user.userNumber);

            var refused = Assert.Throws<ApiException>(() => ApiFixture.Api.EmbeddedLogin("CLERK", "WRONGPASS", new Dictionary<string, object>()));
            Assert.Equal(ApiError.INVALID_LOGIN_CREDENTIALS, refused.code);
        }

        [Fact]
        public void EmbeddedLoginAcceptsThePasswordTypedInLowerCase()
        {
            var user = (ResultsUser)ApiFixture.Api.EmbeddedLogin("CLERK", "clerkpass", new Dictionary<string, object>());
            Assert.Equal("CLERK", user.userName);
        }

        [Fact]
        public void AuthenticateWithAWrongPasswordAnswersUnsuccessful()
        {
            var reply = (ApiResponse)ApiFixture.Api.Authenticate(new NameValueCollection { { "grant_type", "password" }, { "userName", "CLERK" }, { "password", "WRONGPASS" } });
            Assert.False(reply.success);
            Assert.Equal(ApiError.INVALID_LOGIN_CREDENTIALS, reply.errorCode);
        }

        [Fact]
        public void UnknownUserIsRefused()
        {
            var refused = Assert.Throws<ApiException>(() => ApiFixture.Api.EmbeddedLogin("NOBODY", "CLERKPASS", new Dictionary<string, object>()));
            Assert.Equal(ApiError.INVALID_LOGIN_CREDENTIALS, refused.code);
        }

        [Fact]
        public void R4wCryptWritesEachCharacterAsTwoDigitsAndUncryptReadsThemBack()
        {
            Assert.Equal("424322", ResultsDesktopAuthProvider.r4w_crypt("AB-"));
            Assert.Equal("Secret 42!", ResultsDesktopAuthProvider.r4w_uncrypt(ResultsDesktopAuthProvider.r4w_crypt("Secret 42!")));
        }
    }
}

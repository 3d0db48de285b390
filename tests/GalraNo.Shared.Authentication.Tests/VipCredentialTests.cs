using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using GalraNo.Core;
using GalraNo.Core.Cryptography;
using GalraNo.Data;
using GalraNo.Shared.Authentication;
using VipTokenService;
using Xunit;

namespace GalraNo.Shared.Authentication.Tests
{
    // A user's one-time code goes through VIPCredentialAuthenticator to the VIP token service stand-in, which the
    // service addresses in epcs_auth_config point at 127.0.0.1; the user's tokens are the user_credential rows.
    public class VipCredentialTests
    {
        private const string Secret1 = "3132333435363738393031323334353637383930";
        private const string Secret2 = "0102030405060708090a0b0c0d0e0f1011121314";
        private const string Secret3 = "a1a2a3a4a5a6a7a8a9aaabacadaeafb0b1b2b3b4";
        private static readonly VipTokenServer s_Server = VipService.Start(new Dictionary<string, string> { { "VSST10000001", Secret1 }, { "VSST10000002", Secret2 }, { "VSST10000003", Secret3 } });

        private static ICredentialAuthenticator For(int userID)
        {
            return CredentialAuth_ServiceLocator.GetCredentialAuthenticator(new AuthenticationUser("user" + userID, userID, "0001", "00001"));
        }

        [Fact]
        public void TheCodeOfTheUsersTokenIsAcceptedAndAnotherCodeRefused()
        {
            DatabaseHelper.AddCredentialToUser(9101, "vsst10000001", CredentialTypeEnum.VIP, 1);
            var auth = For(9101);

            Assert.Equal(AuthenticatorResultCodesEnum.SUCCESS, auth.Validate(VipTokenServer.Code(Secret1, DateTime.UtcNow)).ResultCode);

            var refused = auth.Validate(VipTokenServer.Code(Secret2, DateTime.UtcNow));
            Assert.Equal(AuthenticatorResultCodesEnum.FAILURE, refused.ResultCode);
            Assert.Equal("Invalid one-time password.", refused.DetailedErrorMessage);
        }

        [Fact]
        public void AUserWithSeveralTokensMayUseAnyOfThem()
        {
            DatabaseHelper.AddCredentialToUser(9102, "VSST10000002", CredentialTypeEnum.VIP, 1);
            DatabaseHelper.AddCredentialToUser(9102, "VSST10000003", CredentialTypeEnum.VIP, 1);

            Assert.Equal(AuthenticatorResultCodesEnum.SUCCESS, For(9102).Validate(VipTokenServer.Code(Secret3, DateTime.UtcNow)).ResultCode);
        }

        [Fact]
        public void AUserWithoutTokensIsRefusedAndATokenOfAnotherUserCannotBeLinked()
        {
            var res = For(9103).Validate(VipTokenServer.Code(Secret1, DateTime.UtcNow));
            Assert.Equal(AuthenticatorResultCodesEnum.FAILURE, res.ResultCode);

            DatabaseHelper.AddCredentialToUser(9104, "VSST10000009", CredentialTypeEnum.VIP, 1);
            Assert.Throws<AuthenticationException>(() => DatabaseHelper.AddCredentialToUser(9103, "VSST10000009", CredentialTypeEnum.VIP, 1));
        }
    }
}

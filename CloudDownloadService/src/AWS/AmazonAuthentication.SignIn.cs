// The sign-in half of AmazonAuthentication. It stands in for the OKTA (OIDC) browser sign-in, which cannot be
// reached here: any user is signed in, with no window and no token.
using IdentityModel.OidcClient;

namespace CloudDownloadService.AWS
{
    partial class AmazonAuthentication
    {
        internal static LoginResult LastLoginResult => mLastLoginResult;

        internal static LoginResult SignIn()
        {
            mUserClosedOKTAWindow = false;
            mLastLoginResult = new LoginResult();
            return mLastLoginResult;
        }
    }
}

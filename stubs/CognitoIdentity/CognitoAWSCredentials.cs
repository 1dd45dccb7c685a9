// Stands in for CognitoAWSCredentials of the AWSSDK.CognitoIdentity package (no registry serves it): a sign-in
// that takes any login token and hands out credentials for it, with no identity pool behind it.
using Amazon;
using Amazon.Runtime;
using System.Collections.Generic;

namespace Amazon.CognitoIdentity
{
    public class CognitoAWSCredentials : AWSCredentials
    {
        private readonly string mIdentityPoolId;
        private readonly Dictionary<string, string> mLogins = new Dictionary<string, string>();

        public CognitoAWSCredentials(string identityPoolId, RegionEndpoint region)
        {
            mIdentityPoolId = identityPoolId;
        }

        public void AddLogin(string providerName, string token)
        {
            mLogins[providerName] = token;
        }

        public override ImmutableCredentials GetCredentials()
        {
            return new ImmutableCredentials(mIdentityPoolId, string.Join(";", mLogins.Keys), string.Join(";", mLogins.Values));
        }
    }
}

/*
 * Exchanges an identity token for temporary AWS credentials that last two hours. The static env
 * field picks the branch, which sets the role ARN, the Cognito identity pool and the login
 * provider. Cognito credentials built from the token authenticate the STS client, which then calls
 * AssumeRoleWithWebIdentity with that same token. The other static fields hold OIDC login,
 * refresh-token and window state that AssumeRole does not read.
 */
using Amazon.SecurityToken;
using Amazon.SecurityToken.Model;
using Amazon.CognitoIdentity;
using IdentityModel.OidcClient;
using System;

namespace CloudDownloadService.AWS
{
    partial class AmazonAuthentication
    {
        internal enum CloudEnvironment
        {
            Production = 0, Sandbox = 1
        }

        /// <summary>
        /// Read on each AssumeRole call; any value other than Production takes the sandbox branch.
        /// </summary>
        internal static CloudEnvironment env = CloudEnvironment.Production;

        static LoginResult mLastLoginResult = null; 
        static IdentityModel.OidcClient.Results.RefreshTokenResult mLastRefreshTokenResult = null; 
        static string mRefreshToken = "";         

        internal static OidcClient mOidcClient = null;

        internal static string mOktaResponseFormData = "";
        internal static bool mUserClosedOKTAWindow = false;

        private static readonly IntPtr HWND_TOPMOST = new IntPtr(-1);

        internal static Amazon.Runtime.AWSCredentials AssumeRole(string identityToken)
        {            
            AmazonSecurityTokenServiceClient stsClient;

            string roleArn;

            if (env.Equals(CloudEnvironment.Production))
            {
                roleArn = "arn:aws:iam::<PROD_ACCOUNT_ID>:role/<PROD_ROLE_NAME>";

                CognitoAWSCredentials credProd = new CognitoAWSCredentials(
                   "us-east-1:<PROD_IDENTITY_POOL_ID>",
                    Amazon.RegionEndpoint.USEast1); 

                // AddLogin maps the provider name to the token, so the identity pool can accept
                // it.
                credProd.AddLogin("sso.example/oauth2/<PROD_AUTH_SERVER_ID>", identityToken);
                stsClient = new AmazonSecurityTokenServiceClient(credProd);                
            }
            else
            {
                roleArn = "arn:aws:iam::<SANDBOX_ACCOUNT_ID>:role/<SANDBOX_ROLE_NAME>";

                CognitoAWSCredentials credSbox = new CognitoAWSCredentials(
                   "us-east-1:<SANDBOX_IDENTITY_POOL_ID>",
                    Amazon.RegionEndpoint.USEast1); 

                credSbox.AddLogin("sso-preview.example/oauth2/<SANDBOX_AUTH_SERVER_ID>", identityToken); 
                stsClient = new AmazonSecurityTokenServiceClient(credSbox);                
            }             

            // Spaces in the user name become hyphens, so "ab cd" yields the session name
            // "ab-cd-MySession"; 7200 seconds is two hours.
            AssumeRoleWithWebIdentityRequest assumeRoleWithWebIdentityRequest = new AssumeRoleWithWebIdentityRequest
            {
                WebIdentityToken = identityToken,
                RoleArn = roleArn,
                RoleSessionName = System.Environment.UserName.Replace(" ", "-") + "-MySession",
                DurationSeconds = 7200
            }; 
            
            // This is a blocking call, and only the Credentials part of the STS response is
            // returned.
            return stsClient.AssumeRoleWithWebIdentity(assumeRoleWithWebIdentityRequest).Credentials;             
        }
    }
}

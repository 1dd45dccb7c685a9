/*
 * Exercises InjuryBlockchainHelpers.SyncBlockchains on hand-built tag chains and reports each
 * result as a bool instead of throwing. Each test parses JSON arrays into TagBlockchain objects
 * with TagBlockchain.FromJson and gives every chain in the test the same GameKey. It then runs one
 * or more syncs, which rewrite the chains passed to them in place. Finally it compares
 * Serialize.ToJson output, either with literal expected strings or between the synced chains. The
 * scenarios cover chains that already agree, two competing genesis blocks, multi-step syncs whose
 * result must not depend on which chain is passed first, and a chain extended by a block built in
 * code.
 */
using System;
using System.Linq;
using System.Security.Cryptography;
using VideoTagCore;
using VideoTagCore.Util;

namespace VideoTagAPI
{
    /// <summary>
    /// Holds only static, parameterless methods that return true when the chains end up as
    /// expected. The caller decides how to report a false result. Each method builds its own chains
    /// from local strings, so no state is shared between tests and they can run in any order.
    /// </summary>
    public class BlockchainSyncTest
    {       
        /// <summary>
        /// Syncs two chains that already hold the same four blocks and passes only when neither
        /// chain changes. The check compares serialized output with the very strings that were
        /// parsed. That makes it also a round-trip test: Serialize.ToJson must reproduce FromJson
        /// input exactly, with the same field order, no added whitespace, and TargetGuid written
        /// only where the input had it. The first block omits TargetGuid and the later three carry
        /// one.
        /// </summary>
        public static bool RunSyncNoChangeTest()
        {
            // Each block's PreviousHash holds the hash of the block before it. The first block
            // uses the literal "0" that marks the genesis position, the same value the realistic
            // test assigns when a chain is empty.
            string dbBlockchainJson = "[{\"Guid\":\"c49ccfc7-c47d-435f-963e-3dfcdd0277df\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-03-20T21:31:39Z\",\"PTS\":0,\"Timecode\":0,\"ClubCode\":\"NE\",\"JerseyNumber\":\"34\",\"PlayerName\":\"R.Burkhead\",\"BodyPart\":\"Knee\",\"OriginatingIP\":\"10.14.3.141\"},{\"Guid\":\"cf3d3ade-5126-42e5-a6da-c1ed398bc742\",\"PreviousHash\":\"9d6f925787ca8106f2e03afad96615d4c44a5967\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-03-20T22:01:55Z\",\"PTS\":0,\"Timecode\":0,\"TargetGuid\":\"00000000-0000-0000-0000-000000000000\",\"ClubCode\":\"PHI\",\"JerseyNumber\":\"09\",\"PlayerName\":\"N.Foles\",\"BodyPart\":\"Head/Neck\",\"OriginatingIP\":\"10.14.3.141\"},{\"Guid\":\"c3f0ffe7-2d81-4a81-a578-ed58c517c7f4\",\"PreviousHash\":\"7017923f190995b91cf69724ee58bb2254c2fc94\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-03-20T22:02:52Z\",\"PTS\":0,\"Timecode\":0,\"TargetGuid\":\"00000000-0000-0000-0000-000000000000\",\"ClubCode\":\"PHI\",\"JerseyNumber\":\"97\",\"PlayerName\":\"D.Vaeao\",\"BodyPart\":\"Knee\",\"OriginatingIP\":\"10.14.3.141\"},{\"Guid\":\"dc1df030-3fda-4af2-9f5f-3a6ff41522a3\",\"PreviousHash\":\"47b4ab598b6096aff05fc25d423d27c51f06d6cb\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-03-21T15:54:29Z\",\"PTS\":0,\"Timecode\":0,\"TargetGuid\":\"00000000-0000-0000-0000-000000000000\",\"ClubCode\":\"PHI\",\"JerseyNumber\":\"09\",\"PlayerName\":\"N.Foles\",\"BodyPart\":\"Knee\",\"OriginatingIP\":\"10.14.3.141\"}]";
            string serverBlockchainJson = "[{\"Guid\":\"c49ccfc7-c47d-435f-963e-3dfcdd0277df\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-03-20T21:31:39Z\",\"PTS\":0,\"Timecode\":0,\"ClubCode\":\"NE\",\"JerseyNumber\":\"34\",\"PlayerName\":\"R.Burkhead\",\"BodyPart\":\"Knee\",\"OriginatingIP\":\"10.14.3.141\"},{\"Guid\":\"cf3d3ade-5126-42e5-a6da-c1ed398bc742\",\"PreviousHash\":\"9d6f925787ca8106f2e03afad96615d4c44a5967\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-03-20T22:01:55Z\",\"PTS\":0,\"Timecode\":0,\"TargetGuid\":\"00000000-0000-0000-0000-000000000000\",\"ClubCode\":\"PHI\",\"JerseyNumber\":\"09\",\"PlayerName\":\"N.Foles\",\"BodyPart\":\"Head/Neck\",\"OriginatingIP\":\"10.14.3.141\"},{\"Guid\":\"c3f0ffe7-2d81-4a81-a578-ed58c517c7f4\",\"PreviousHash\":\"7017923f190995b91cf69724ee58bb2254c2fc94\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-03-20T22:02:52Z\",\"PTS\":0,\"Timecode\":0,\"TargetGuid\":\"00000000-0000-0000-0000-000000000000\",\"ClubCode\":\"PHI\",\"JerseyNumber\":\"97\",\"PlayerName\":\"D.Vaeao\",\"BodyPart\":\"Knee\",\"OriginatingIP\":\"10.14.3.141\"},{\"Guid\":\"dc1df030-3fda-4af2-9f5f-3a6ff41522a3\",\"PreviousHash\":\"47b4ab598b6096aff05fc25d423d27c51f06d6cb\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-03-21T15:54:29Z\",\"PTS\":0,\"Timecode\":0,\"TargetGuid\":\"00000000-0000-0000-0000-000000000000\",\"ClubCode\":\"PHI\",\"JerseyNumber\":\"09\",\"PlayerName\":\"N.Foles\",\"BodyPart\":\"Knee\",\"OriginatingIP\":\"10.14.3.141\"}]";

            // GameKey does not appear in the JSON, so it is set on each chain right after parsing.
            // Both sides of every sync in this class are given the same value.
            TagBlockchain blockchainDb = TagBlockchain.FromJson(dbBlockchainJson);
            blockchainDb.GameKey = 57217;
            TagBlockchain blockchainServer = TagBlockchain.FromJson(serverBlockchainJson);
            blockchainServer.GameKey = 57217;

            // The database chain goes in the local (first) position and the server chain in the
            // remote (second) position. SyncBlockchains returns nothing, so its effect is read
            // back by serializing the two objects it was given.
            InjuryBlockchainHelpers.SyncBlockchains(blockchainDb, blockchainServer);

            // string.Equals is an ordinal comparison, so any difference in field order, spacing or
            // number format fails the test even when the blocks mean the same thing. The &&
            // short-circuits, so the server chain is serialized only after the database chain has
            // matched.
            bool pass = Serialize.ToJson(blockchainDb).Equals(dbBlockchainJson) && Serialize.ToJson(blockchainServer).Equals(serverBlockchainJson);
            return pass;
        }

        /// <summary>
        /// Each chain starts its own genesis block (PreviousHash "0") for the same player tag; the
        /// local block holds both the earlier TimeOfDay and the lower PTS. In the expected result
        /// both chains are identical. The remote block keeps the genesis slot, and the local block
        /// is appended after it with its PreviousHash rewritten to point at the remote block. So
        /// neither the earlier local timestamp nor the lower local PTS wins the first position
        /// here.
        /// </summary>
        public static bool RunSyncGenesisRaceLocalFirst()
        {
            // These inputs leave out both Timecode and TargetGuid. The expected strings show the
            // serializer adding Timecode as 0 while still omitting TargetGuid, so the expected
            // literals differ from the inputs by more than block order.
            string localChainFirstJson = "[{\"Guid\":\"1006afbd-174d-43e4-b8ae-0d87d7775870\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:44:52Z\",\"PTS\":90405,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"}]";
            string remoteChainSecondJson = "[{\"Guid\":\"669cd892-ab5e-4479-be9c-d632786668a9\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:45:03Z\",\"PTS\":90415,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.14.3.144\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"}]";

            // Both single-block chains get the same GameKey, as in the no-change test, before they
            // are synced.
            TagBlockchain localChain = TagBlockchain.FromJson(localChainFirstJson);
            localChain.GameKey = 57217;
            TagBlockchain remoteChain = TagBlockchain.FromJson(remoteChainSecondJson);
            remoteChain.GameKey = 57217;

            // Afterwards both objects must hold the same two blocks in the same order. The merged
            // result is therefore written into the local and the remote chain alike, not only into
            // one of them.
            InjuryBlockchainHelpers.SyncBlockchains(localChain, remoteChain);
            // The appended block's PreviousHash here differs from the one expected in the
            // database-first test. Between the two tests the genesis block changes only in
            // TimeOfDay, so the hash depends on TimeOfDay. Any change to which fields Hash()
            // covers alters these literals and breaks both genesis tests.
            string expectedLocalChain = "[{\"Guid\":\"669cd892-ab5e-4479-be9c-d632786668a9\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:45:03Z\",\"PTS\":90415,\"Timecode\":0,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.14.3.144\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"},{\"Guid\":\"1006afbd-174d-43e4-b8ae-0d87d7775870\",\"PreviousHash\":\"9a638135ad5787b24318a95e2c5eae401a6110d9\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:44:52Z\",\"PTS\":90405,\"Timecode\":0,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"}]";
            string expectedRemoteChain = "[{\"Guid\":\"669cd892-ab5e-4479-be9c-d632786668a9\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:45:03Z\",\"PTS\":90415,\"Timecode\":0,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.14.3.144\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"},{\"Guid\":\"1006afbd-174d-43e4-b8ae-0d87d7775870\",\"PreviousHash\":\"9a638135ad5787b24318a95e2c5eae401a6110d9\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:44:52Z\",\"PTS\":90405,\"Timecode\":0,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"}]";
            // The two expected strings are identical, so passing both comparisons also shows that
            // the two chains converged.
            bool pass = Serialize.ToJson(localChain).Equals(expectedLocalChain) && Serialize.ToJson(remoteChain).Equals(expectedRemoteChain);
            return pass;
        }

        /// <summary>
        /// Mirror of the local-first case with the two TimeOfDay values swapped, so the remote
        /// genesis block is now the earlier one, while PTS stays lower on the local side. The
        /// expected result is again the remote block as genesis and the local block re-linked
        /// behind it. Across the two tests, the remote block keeps the genesis slot whichever
        /// TimeOfDay is earlier.
        /// </summary>
        public static bool RunSyncGenesisRaceDBFirst()
        {
            // Compared with the local-first inputs, only TimeOfDay differs: Guid, PTS, player
            // fields and originating address are unchanged. Any change in the expected output can
            // therefore be traced to TimeOfDay alone.
            string localChainSecondJson = "[{\"Guid\":\"1006afbd-174d-43e4-b8ae-0d87d7775870\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:45:03Z\",\"PTS\":90405,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"}]";
            string remoteChainFirstJson = "[{\"Guid\":\"669cd892-ab5e-4479-be9c-d632786668a9\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:44:52Z\",\"PTS\":90415,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.14.3.144\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"}]";

            // Each string is parsed into a fresh object, so this test does not see any change made
            // to the chains of the previous test.
            TagBlockchain localChain = TagBlockchain.FromJson(localChainSecondJson);
            localChain.GameKey = 57217;
            TagBlockchain remoteChain = TagBlockchain.FromJson(remoteChainFirstJson);
            remoteChain.GameKey = 57217;

            // Same argument order as the local-first test, local chain first, so the two genesis
            // tests differ only in their data.
            InjuryBlockchainHelpers.SyncBlockchains(localChain, remoteChain);
            // The appended block's PreviousHash must equal the Hash() of the remote genesis block
            // as it stands in this test. That is why it differs from the local-first literal even
            // though the appended block's own Guid is the same.
            string expectedLocalChain = "[{\"Guid\":\"669cd892-ab5e-4479-be9c-d632786668a9\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:44:52Z\",\"PTS\":90415,\"Timecode\":0,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.14.3.144\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"},{\"Guid\":\"1006afbd-174d-43e4-b8ae-0d87d7775870\",\"PreviousHash\":\"78d404bb2392d6cf622b0149914246909d955bee\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:45:03Z\",\"PTS\":90405,\"Timecode\":0,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"}]";
            string expectedRemoteChain = "[{\"Guid\":\"669cd892-ab5e-4479-be9c-d632786668a9\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:44:52Z\",\"PTS\":90415,\"Timecode\":0,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.14.3.144\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"},{\"Guid\":\"1006afbd-174d-43e4-b8ae-0d87d7775870\",\"PreviousHash\":\"78d404bb2392d6cf622b0149914246909d955bee\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-07-23T15:45:03Z\",\"PTS\":90405,\"Timecode\":0,\"ClubCode\":\"SF\",\"JerseyNumber\":\"09\",\"PlayerName\":\"R.Gould\",\"BodyPart\":\"Abdomen\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":4246,\"BodyPartID\":5,\"GSISPlayerID\":\"00-0023252\"}]";
            // Both expected strings are again identical, so the test also requires the two chains
            // to converge.
            bool pass = Serialize.ToJson(localChain).Equals(expectedLocalChain) && Serialize.ToJson(remoteChain).Equals(expectedRemoteChain);
            return pass;
        }

        /// <summary>
        /// Two genesis blocks for the same player and PTS, created about one second apart, with
        /// Guids that differ in one hex digit and the remote block being the later one. As in the
        /// genesis race tests, the expected merge keeps the remote block as genesis and appends the
        /// local block with a rewritten PreviousHash. Both chains must end up identical.
        /// </summary>
        public static bool RunFastTagTest()
        {
            // These TimeOfDay strings have no Z suffix, and the expected output repeats them
            // unchanged. Parsing and serialization must therefore round-trip a time of unspecified
            // kind without adding an offset or a zone marker.
            string localChainJson = "[{\"Guid\":\"b268ff05-546f-4d94-8c20-71f390029fb3\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-08-28T22:12:48\",\"PTS\":25160,\"ClubCode\":\"PIT\",\"JerseyNumber\":\"15\",\"PlayerName\":\"T.Griffey\",\"BodyPart\":\"Head/Neck\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":0,\"BodyPartID\":2,\"GSISPlayerID\":\"00-0033259\"}]";
            string remoteChainJson = "[{\"Guid\":\"b268ff06-546f-4d94-8c20-71f390029fb3\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-08-28T22:12:49\",\"PTS\":25160,\"ClubCode\":\"PIT\",\"JerseyNumber\":\"15\",\"PlayerName\":\"T.Griffey\",\"BodyPart\":\"Head/Neck\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":0,\"BodyPartID\":2,\"GSISPlayerID\":\"00-0033259\"}]";

            // This pair uses a different GameKey from the earlier tests; both chains still share
            // one value.
            TagBlockchain localChain = TagBlockchain.FromJson(localChainJson);
            localChain.GameKey = 57545;
            TagBlockchain remoteChain = TagBlockchain.FromJson(remoteChainJson);
            remoteChain.GameKey = 57545;

            // Local first, remote second, matching the argument order of the genesis race tests.
            InjuryBlockchainHelpers.SyncBlockchains(localChain, remoteChain);
            // Timecode is added as 0 on both blocks, and the local block's PreviousHash changes
            // from "0" to the hash of the remote genesis block.
            string expectedLocalChain = "[{\"Guid\":\"b268ff06-546f-4d94-8c20-71f390029fb3\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-08-28T22:12:49\",\"PTS\":25160,\"Timecode\":0,\"ClubCode\":\"PIT\",\"JerseyNumber\":\"15\",\"PlayerName\":\"T.Griffey\",\"BodyPart\":\"Head/Neck\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":0,\"BodyPartID\":2,\"GSISPlayerID\":\"00-0033259\"},{\"Guid\":\"b268ff05-546f-4d94-8c20-71f390029fb3\",\"PreviousHash\":\"b53636d33707786e55407e7fd49b78d90a125037\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-08-28T22:12:48\",\"PTS\":25160,\"Timecode\":0,\"ClubCode\":\"PIT\",\"JerseyNumber\":\"15\",\"PlayerName\":\"T.Griffey\",\"BodyPart\":\"Head/Neck\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":0,\"BodyPartID\":2,\"GSISPlayerID\":\"00-0033259\"}]";
            string expectedRemoteChain = "[{\"Guid\":\"b268ff06-546f-4d94-8c20-71f390029fb3\",\"PreviousHash\":\"0\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-08-28T22:12:49\",\"PTS\":25160,\"Timecode\":0,\"ClubCode\":\"PIT\",\"JerseyNumber\":\"15\",\"PlayerName\":\"T.Griffey\",\"BodyPart\":\"Head/Neck\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":0,\"BodyPartID\":2,\"GSISPlayerID\":\"00-0033259\"},{\"Guid\":\"b268ff05-546f-4d94-8c20-71f390029fb3\",\"PreviousHash\":\"b53636d33707786e55407e7fd49b78d90a125037\",\"Operation\":1,\"TagType\":1,\"TimeOfDay\":\"2018-08-28T22:12:48\",\"PTS\":25160,\"Timecode\":0,\"ClubCode\":\"PIT\",\"JerseyNumber\":\"15\",\"PlayerName\":\"T.Griffey\",\"BodyPart\":\"Head/Neck\",\"OriginatingIP\":\"10.20.51.75\",\"PlayID\":0,\"BodyPartID\":2,\"GSISPlayerID\":\"00-0033259\"}]";
            // Both expected literals are the same string, so this checks convergence as well as
            // exact content.
            bool pass = Serialize.ToJson(localChain).Equals(expectedLocalChain) && Serialize.ToJson(remoteChain).Equals(expectedRemoteChain);
            return pass;
        }

        /// <summary>
        /// Builds two pairs of chains from the same two eight-block inputs, with the local and
        /// remote roles swapped between the pairs. It syncs each pair once and passes only when all
        /// four chains serialize to the same string. The data include two blocks for one player
        /// that share TimeOfDay and PTS and differ only in BodyPart and BodyPartID. The sync must
        /// settle on one order for them whichever side is passed as local.
        /// </summary>
        public static bool RunTwoTagsSameTimeTest()
        {
            // This JSON uses single quotes. Because the test compares chains only with each other
            // and never with these strings, the serializer's double-quoted output does not
            // conflict with them. The sixth block has Operation 0 and TagType 0, carries no player
            // fields, and its TargetGuid names the fourth block's Guid.
            string localGenesisChainJson = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'},{'Guid':'fae58a49-a8d4-4837-8aa2-1588b2eb2ca4','PreviousHash':'6256de705aaf9dfa22b4fd7a75d08ba71221ec58','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:13.3130048Z','PTS':24110,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1605,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";

            string remoteChainSecondJson = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'},{'Guid':'fae58a49-a8d4-4837-8aa2-1588b2eb2ca4','PreviousHash':'6256de705aaf9dfa22b4fd7a75d08ba71221ec58','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:13.3130048Z','PTS':24110,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1605,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";

            // Case 1 treats the first string as local and the second as remote; case 2 swaps them.
            // Every chain is parsed into its own object because syncing edits the chains passed
            // in. Sharing an object between the cases would make case 2 start from case 1's
            // output.
            TagBlockchain localChainCase1 = TagBlockchain.FromJson(localGenesisChainJson);
            localChainCase1.GameKey = 11111;
            TagBlockchain remoteChainCase1 = TagBlockchain.FromJson(remoteChainSecondJson);
            remoteChainCase1.GameKey = 11111;

            // Same strings as case 1 in the opposite roles, so this case alone shows whether
            // swapping the arguments changes the outcome.
            TagBlockchain localChainCase2 = TagBlockchain.FromJson(remoteChainSecondJson);
            localChainCase2.GameKey = 11111;
            TagBlockchain remoteChainCase2 = TagBlockchain.FromJson(localGenesisChainJson);
            remoteChainCase2.GameKey = 11111;

            // Each pair is synced exactly once, and nothing passes between the two cases
            // afterwards.
            InjuryBlockchainHelpers.SyncBlockchains(localChainCase1, remoteChainCase1);
            InjuryBlockchainHelpers.SyncBlockchains(localChainCase2, remoteChainCase2);

            // The equalities chain together: local1 equals remote1, remote1 equals local2, and
            // local2 equals remote2. All four chains must therefore match, and a difference in any
            // single chain fails the test.
            bool pass = Serialize.ToJson(localChainCase1).Equals(Serialize.ToJson(remoteChainCase1)) && Serialize.ToJson(remoteChainCase1).Equals(Serialize.ToJson(localChainCase2)) && Serialize.ToJson(localChainCase2).Equals(Serialize.ToJson(remoteChainCase2));
            return pass;
        }

        /// <summary>
        /// Three chains for one game are synced pairwise in a cycle. The eight-block chain syncs
        /// with the first seven-block chain, then the second seven-block chain syncs with the
        /// eight-block one, and finally the two seven-block chains sync with each other. Both
        /// seven-block chains hold the first seven blocks of the eight-block chain. Only the two
        /// seven-block chains are compared at the end, so the test checks that they agree after the
        /// cycle, not that they match the eight-block chain.
        /// </summary>
        public static bool RunTriangleTest()
        {
            // allEightJson ends with one extra block that the two seven-block strings lack. The
            // two seven-block strings hold the same blocks in the same order.
            string allEightJson = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'},{'Guid':'fae58a49-a8d4-4837-8aa2-1588b2eb2ca4','PreviousHash':'6256de705aaf9dfa22b4fd7a75d08ba71221ec58','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:13.3130048Z','PTS':24110,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1605,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";
            string first7Json = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";
            string second7Json = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";
            // All three chains share GameKey 10010 so they can be synced with one another in any
            // pairing.
            TagBlockchain allEight = TagBlockchain.FromJson(allEightJson);
            allEight.GameKey = 10010;
            TagBlockchain first7 = TagBlockchain.FromJson(first7Json);
            first7.GameKey = 10010;
            TagBlockchain second7 = TagBlockchain.FromJson(second7Json);
            second7.GameKey = 10010;

            // allEight is passed as local here and as remote in the next call, so the cycle uses
            // both argument positions for the longer chain.
            InjuryBlockchainHelpers.SyncBlockchains(allEight, first7);
            InjuryBlockchainHelpers.SyncBlockchains(second7, allEight);
            // By now each seven-block chain has been synced once with allEight, first7 as remote
            // and second7 as local. This last sync joins the two of them directly.
            InjuryBlockchainHelpers.SyncBlockchains(first7, second7);
            // Only first7 and second7 are compared. allEight's final content is not checked.
            bool pass = Serialize.ToJson(first7).Equals(Serialize.ToJson(second7));
            return pass;
        }

        /// <summary>
        /// Starts from a seven-block chain, appends an eighth block built in code and linked by
        /// hash, and then syncs that longer chain with several seven-block chains parsed from
        /// strings holding the same blocks. It also syncs seven-block chains through one another.
        /// It passes when typical equals case1With1 and case2With1, and case1With8 equals
        /// case2With1. Those three equalities require every compared chain to reach the same final
        /// content, whether it met typical directly or not.
        /// </summary>
        public static bool RunRealisticTest()
        {
            // typicalJson holds the same seven blocks as the other seven-block strings in this
            // class. The eighth block is not parsed from JSON but constructed below.
            string typicalJson = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";
            
            string firstTwo7Json = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";
            string secondTwo7Json = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";
            string thirdTwo7Json = "[{'Guid':'ecb75324-02f6-4c7b-9ac7-555bd634fb2f','PreviousHash':'0','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:32:29.8643673Z','PTS':21137,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':473,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'94b9256a-092d-44a4-8311-eb7b834c3759','PreviousHash':'1554c48b379a19faea033e33b28565082a769f3d','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:34:28.5953742Z','PTS':21218,'ClubCode':'DAL','JerseyNumber':'21','PlayerName':'E.Elliott','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.64','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0033045'},{'Guid':'22864dc1-6516-4347-b545-f5aaafbf187e','PreviousHash':'2f8a09a1f8658d77fc3045b8ebef8958c01c4f56','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T01:36:05.7574891Z','PTS':21281,'ClubCode':'DAL','JerseyNumber':'86','PlayerName':'D.Schultz','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':557,'BodyPartID':6,'GSISPlayerID':'00-0034383'},{'Guid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5','PreviousHash':'4618c123094b28629f71c83742f58f1c3b067e66','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Other/Unknown','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':7,'GSISPlayerID':'00-0032871'},{'Guid':'9c3c04e4-7c7a-48a0-97d8-81c0197dddd8','PreviousHash':'15d26138a2854d83f741c302c8c206deb5005c21','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:06:05.7583344Z','PTS':23198,'ClubCode':'DAL','JerseyNumber':'99','PlayerName':'A.Woods','BodyPart':'Upper Extremity','OriginatingIP':'172.31.167.64','PlayID':1179,'BodyPartID':3,'GSISPlayerID':'00-0032871'},{'Guid':'4e38cc49-a287-4326-9189-bb17dd83d22f','PreviousHash':'dd18a52fa68978a3d0f67254878689bc2a6512be','Operation':0,'TagType':0,'TimeOfDay':'2019-01-13T02:08:21.2825582Z','PTS':0,'TargetGuid':'85b4552b-42c2-4cad-afb4-5d05f91c4bf5'},{'Guid':'70ddaa5c-d022-4063-9bc8-e28704571395','PreviousHash':'622ea5f59e28522097d661348f78d0c5ab21d34f','Operation':1,'TagType':1,'TimeOfDay':'2019-01-13T02:21:02.2062142Z','PTS':24093,'ClubCode':'LA','JerseyNumber':'66','PlayerName':'A.Blythe','BodyPart':'Lower Extremity','OriginatingIP':'172.31.167.66','PlayID':1583,'BodyPartID':6,'GSISPlayerID':'00-0032455'}]";

            // Every chain is a separate object parsed from its own string, because each sync edits
            // the chains passed to it. case2With1 and case2With2 come from the same string, as do
            // case1With1 and case1With8, yet each starts out independent.
            TagBlockchain typical = TagBlockchain.FromJson(typicalJson);
            typical.GameKey = 10010;
            // The case names pair a source string with the step at which the chain is first
            // synced. The string contents themselves are the same seven blocks.
            TagBlockchain case1With1 = TagBlockchain.FromJson(firstTwo7Json);
            case1With1.GameKey = 10010;
            TagBlockchain case2With1 = TagBlockchain.FromJson(thirdTwo7Json);
            case2With1.GameKey = 10010;
            TagBlockchain case1With2 = TagBlockchain.FromJson(secondTwo7Json);
            case1With2.GameKey = 10010;
            TagBlockchain case2With2 = TagBlockchain.FromJson(thirdTwo7Json);
            case2With2.GameKey = 10010;
            TagBlockchain case1With8 = TagBlockchain.FromJson(firstTwo7Json);
            case1With8.GameKey = 10010;

            // Built field by field through TagBlock's own property names, with Operation and
            // TagType set from enum members rather than the numeric codes used in the JSON. Its
            // Guid, PTS and player fields repeat those of the eighth block in the other tests'
            // data. DateTime.Parse turns a Z-suffixed string into a local-time value, so this
            // block's stored TimeOfDay depends on the host's time zone.
            TagBlock eighthBlock = new TagBlock()
            {
                TagBlockGuid = new Guid("fae58a49-a8d4-4837-8aa2-1588b2eb2ca4"),
                Operation = BlockOperation.Oper_Create,
                TagType = VideoTagType.Injury,
                TimeOfDay = DateTime.Parse("2019-01-13T02:21:13.3130048Z"),
                PresentationTimeStamp = 24110,
                ClubCode = "LA",
                JerseyNumber = 66.ToString(),
                PlayerName = "A.Blythe",
                BodyPart = "LowerExtremity",
                OriginatingIP = "172.31.167.66",
                PlayID = 1605,
                BodyPartID = 6,
                GSISPlayerID = "00-0032455"
            };
            // Sets PreviousHash from the current last block's Hash(), or to "0" when the chain is
            // empty, the value every JSON genesis block carries. typical holds seven blocks here,
            // so the Hash() branch runs. Last() comes from System.Linq over the chain.
            // PreviousHash is assigned before Add, so the block joins the chain already linked.
            eighthBlock.PreviousHash = typical.Count > 0 ? (typical.Last().Hash()) : "0";
            // typical now has eight blocks while every other chain in this test has seven. The
            // syncs below are the only way the other chains can come to match it.
            typical.Add(eighthBlock);

            // typical stays on the local side for these four syncs, each against a different
            // seven-block chain. It is the same object throughout, so each later call starts from
            // whatever the earlier calls left in it.
            InjuryBlockchainHelpers.SyncBlockchains(typical, case1With1);
            InjuryBlockchainHelpers.SyncBlockchains(typical, case1With2);
            InjuryBlockchainHelpers.SyncBlockchains(typical, case2With2);
            InjuryBlockchainHelpers.SyncBlockchains(typical, case1With8);

            // The roles reverse: case2With1 has not been synced yet and goes in as local, with
            // typical as remote. The next call then syncs two chains, case1With2 and case2With1,
            // that have each already been synced with typical.
            InjuryBlockchainHelpers.SyncBlockchains(case2With1, typical);
            InjuryBlockchainHelpers.SyncBlockchains(case1With2, case2With1);

            // typical is compared with case1With1 and with case2With1, which first met typical
            // with typical as remote. case1With8, which met typical with typical as local, is
            // compared with case2With1. Passing needs the eighth block to end up in the same place
            // in all four chains.
            bool pass = Serialize.ToJson(typical) == Serialize.ToJson(case1With1) &&
                        Serialize.ToJson(typical) == Serialize.ToJson(case2With1) &&
                        Serialize.ToJson(case1With8) == Serialize.ToJson(case2With1);
            return pass;
        }
    }
}

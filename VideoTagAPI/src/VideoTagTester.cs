/*
 * Runs a fixed list of seven blockchain sync checks from BlockchainSyncTest and reports their
 * outcome on the console. RunTests prints a start banner with BeginTesting, then calls each check
 * in turn, adds one to a failure count for each false result and logs a SUCCEED or FAILURE line
 * through PrintTestResult. EndTesting then prints a summary from that count, and RunTests returns
 * true only when the count is zero.
 */
#region Namespaces

using System;

#endregion Namespaces

namespace VideoTagAPI
{
    public static class VideoTagTester
    {
        /// <summary>
        /// Runs all tests.
        /// </summary>
        /// <returns>True if all tests pass.</returns>
        public static bool RunTests()
        {
            // Failures are counted rather than passes, so zero means success both for EndTesting
            // and for the return value.
            int failCount = 0;

            BeginTesting();
            {
                // The bare braces only scope the shared result variable; a false result does not
                // stop the later checks from running.
                bool result = BlockchainSyncTest.RunSyncNoChangeTest();
                // A false result adds 1 and a true one adds 0, so two failing checks leave
                // failCount at 2.
                failCount += result ? 0 : 1;
                PrintTestResult("BlockchainSyncTest.RunSyncNoChangeTest()", result);

                result = BlockchainSyncTest.RunSyncGenesisRaceLocalFirst();
                failCount += result ? 0 : 1;
                PrintTestResult("BlockchainSyncTest.RunSyncGenesisRaceLocalFirst()", result);

                result = BlockchainSyncTest.RunSyncGenesisRaceDBFirst();
                failCount += result ? 0 : 1;
                PrintTestResult("BlockchainSyncTest.RunSyncGenesisRaceDBFirst()", result);

                result = BlockchainSyncTest.RunFastTagTest();
                failCount += result ? 0 : 1;
                PrintTestResult("BlockchainSyncTest.RunFastTagTest()", result);

                result = BlockchainSyncTest.RunTwoTagsSameTimeTest();
                failCount += result ? 0 : 1;
                PrintTestResult("BlockchainSyncTest.RunTwoTagsSameTimeTest()", result);

                result = BlockchainSyncTest.RunTriangleTest();
                failCount += result ? 0 : 1;
                PrintTestResult("BlockchainSyncTest.RunTriangleTest()", result);

                result = BlockchainSyncTest.RunRealisticTest();
                failCount += result ? 0 : 1;
                PrintTestResult("BlockchainSyncTest.RunRealisticTest()", result);
            }   
            EndTesting(failCount);

            // True only when every one of the seven checks reported true.
            return failCount == 0;
        }

        /// <summary>
        /// Standard test announcement.
        /// </summary>
        public static void BeginTesting()
        {
            Console.WriteLine("");
            Console.WriteLine("-----------------------------------");
            Console.WriteLine("---------- BEGIN TESTS ------------");
            Console.WriteLine("-----------------------------------");
        }

        /// <summary>
        /// Standard test announcement.
        /// </summary>
        public static void EndTesting(int failedTestCount)
        {
            Console.WriteLine("-----------------------------------");
            if (failedTestCount == 0)
            {
                Console.WriteLine("TESTING COMPLETE - SUCCESS");
            }
            else
            {
                // With two failures this prints "TESTING COMPLETE - 2 TESTS FAILED".
                Console.WriteLine("TESTING COMPLETE - " + failedTestCount + " TESTS FAILED");
            }
        }

        /// <summary>
        /// Standard test announcement.
        /// </summary>
        private static void PrintTestResult(string testName, bool result)
        {
            if (result)
            {
                Console.WriteLine("****SUCCEED: " + testName + "****");
            }
            else
            {
                Console.WriteLine("****FAILURE: " + testName + "****");
            }
        }
    }
}

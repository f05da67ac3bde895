using System;
using System.Data.SqlClient;

namespace RenvoTec
{
    /// <summary>
    /// Runs the database health checks of a site into a DBDiagnosticsResult, read from SQL Server's own views:
    /// index fragmentation, CPU pressure (share of signal waits), memory turnover (page life expectancy),
    /// blocked requests, and whether any maintenance plan exists.
    /// </summary>
    public static class DBDiagnostics
    {
        /// <summary>Indexes over this many pages count when fragmented above FragmentationPercent.</summary>
        public const int FragmentationMinPages = 1000;
        public const double FragmentationPercent = 30;
        /// <summary>Signal waits above this share of all waits mean the CPU is the bottleneck.</summary>
        public const double SignalWaitPercent = 25;
        /// <summary>Pages that stay in the buffer pool a shorter time (seconds) mean high memory turnover.</summary>
        public const long PageLifeExpectancySeconds = 300;

        public static DBDiagnosticsResult Run(string connectionString)
        {
            var result = new DBDiagnosticsResult();
            using (var conn = new SqlConnection(connectionString))
            {
                conn.Open();
                result.Fragmentation = Convert.ToInt32(Scalar(conn,
                    "SELECT COUNT(*) FROM sys.dm_db_index_physical_stats(DB_ID(), NULL, NULL, NULL, 'LIMITED') " +
                    "WHERE page_count > @MinPages AND avg_fragmentation_in_percent > @Percent",
                    new SqlParameter("@MinPages", FragmentationMinPages), new SqlParameter("@Percent", FragmentationPercent))) > 0;
                result.HighCPULoad = Convert.ToDouble(Scalar(conn,
                    "SELECT ISNULL(100.0 * SUM(signal_wait_time_ms) / NULLIF(SUM(wait_time_ms), 0), 0) FROM sys.dm_os_wait_stats")) > SignalWaitPercent;
                object ple = Scalar(conn,
                    "SELECT TOP 1 cntr_value FROM sys.dm_os_performance_counters WHERE counter_name = 'Page life expectancy' AND object_name LIKE '%Buffer Manager%'");
                result.HighMemoryTurnover = ple != null && Convert.ToInt64(ple) < PageLifeExpectancySeconds;
                result.HasDatabaseBlocking = Convert.ToInt32(Scalar(conn,
                    "SELECT COUNT(*) FROM sys.dm_exec_requests WHERE blocking_session_id <> 0")) > 0;
                result.MaintenancePlanIsSetup = Convert.ToInt32(Scalar(conn,
                    "SELECT COUNT(*) FROM msdb.dbo.sysmaintplan_plans")) > 0;
            }
            return result;
        }

        private static object Scalar(SqlConnection conn, string sql, params SqlParameter[] parameters)
        {
            using (var cmd = new SqlCommand(sql, conn))
            {
                cmd.Parameters.AddRange(parameters);
                return cmd.ExecuteScalar();
            }
        }
    }
}

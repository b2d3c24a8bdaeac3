#!/bin/sh
# Part of the SQL Server stand-in: creates the catalog NAME (default PrintUsage) in DIR (default the
# program's build folder) from src/PrintLog.sql and fills it with a few sample print jobs.
set -e
cd "$(dirname "$0")/.."
NAME=${1:-PrintUsage}
DIR=${2:-src/bin/Debug/net48}
rm -f "$DIR/$NAME.sqlite"
sqlite3 :memory: "ATTACH DATABASE '$DIR/$NAME.sqlite' AS dbo" ".read src/PrintLog.sql" "
INSERT INTO [dbo].[PrintLog] VALUES
 (1, datetime('now', 'localtime', '-3 days'), 'PRINTSRV1', 'Quarterly report.docx', 'HP-Floor1', 'anna', 12, 524288),
 (2, datetime('now', 'localtime', '-2 days'), 'PRINTSRV1', 'SAP invoice 4711', 'HP-Floor1', 'sapbatch', 0, 20480),
 (3, datetime('now', 'localtime', '-1 days'), 'PRINTSRV2', 'Budget.xlsx', 'Canon-Floor2', 'bert', 3, 98304),
 (4, datetime('now', 'localtime', '-2 hours'), 'PRINTSRV2', 'SAP delivery note', 'Canon-Floor2', 'sapbatch', 0, 10240),
 (5, datetime('now', 'localtime', '-40 days'), 'PRINTSRV1', 'Old memo.txt', 'HP-Floor1', 'anna', 1, 2048);"

#!/usr/bin/env bash
# Starts the local stand-ins that LORLELOR talks to, on 127.0.0.1, and exports the settings that
# point the program at them. Source it: . stubs/services.sh DATA_DIR  (stop them with stop_services)
#   DynamoDB  dynalite          :8000
#   SES       aws-ses-v2-local  :8005
#   S3        s3rver            :4568, bucket seltavo-images, with the key pairs of FrmProduct's companies
#   SQL Server stand-in (SqlServer/) :1433, on DATA_DIR/supplylogic.db, made from SqlServer/schema.sql when absent
# It needs `npm ci` in stubs/ and a built stubs/SqlServer.
services_dir=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
services_data=$(realpath -m "$1")
mkdir -p "$services_data/s3"
[ -f "$services_data/supplylogic.db" ] || sqlite3 "$services_data/supplylogic.db" < "$services_dir/SqlServer/schema.sql"
services_pids=()
cd "$services_dir"
node node_modules/dynalite/cli.js --host 127.0.0.1 --port 8000 --createTableMs 0 --deleteTableMs 0 > "$services_data/dynamodb.log" 2>&1 &
services_pids+=($!)
node node_modules/aws-ses-v2-local/dist/cli.js --host 127.0.0.1 --port 8005 > "$services_data/ses.log" 2>&1 &
services_pids+=($!)
node -e 'const S3rver = require("s3rver"), Account = require("s3rver/lib/models/account");
for (const n of [1, 2, 3]) Account.DUMMY_ACCOUNT.createKeyPair("YOUR_AWS_ACCESS_KEY_ID_" + n, "YOUR_AWS_SECRET_ACCESS_KEY_" + n);
new S3rver({ address: "127.0.0.1", port: 4568, directory: process.argv[1], configureBuckets: [{ name: "seltavo-images", configs: [] }] }).run();' \
  "$services_data/s3" > "$services_data/s3.log" 2>&1 &
services_pids+=($!)
mono SqlServer/bin/Debug/net48/SqlServer.exe "$services_data/supplylogic.db" 1433 > "$services_data/sqlserver.log" 2>&1 &
services_pids+=($!)
cd - > /dev/null
for port in 8000 8005 4568 1433; do
  for _ in $(seq 100); do (echo > /dev/tcp/127.0.0.1/$port) 2> /dev/null && break; sleep 0.2; done
done
stop_services() { kill "${services_pids[@]}" 2> /dev/null || true; wait "${services_pids[@]}" 2> /dev/null || true; }
export AWS_ENDPOINT_URL_DYNAMODB=http://127.0.0.1:8000
export AWS_ENDPOINT_URL_SES=http://127.0.0.1:8005
export AWS_ENDPOINT_URL_S3=http://127.0.0.1:4568
export AWS_ACCESS_KEY_ID=local AWS_SECRET_ACCESS_KEY=local
export SUPPLYLOGIC_DB="$services_data/supplylogic.db"

#!/usr/bin/env python3
"""Makes the cloud tables the program reads and writes, in the store that the GoStorageConnectionString
setting of JaldeLix/App.config names (UseDevelopmentStorage=true: the local Azurite), as the
account's tables stand in the real service before the program runs. No rows. Tables that exist are
kept. Usage: data/schema/make-tables.py"""
import base64, email.utils, hashlib, hmac, json, os, re, time, urllib.error, urllib.request

TABLES = ["gocontainers", "goprojects", "goprojectweb", "goforms", "gopforms", "goreports", "goposts",
          "golines", "goinbox", "godevices", "godevicelist", "godevicelog", "gousagelog", "goactivate",
          "go3dshare", "gomaps"]
DEV = "AccountName=devstoreaccount1;TableEndpoint=http://127.0.0.1:10002/devstoreaccount1;AccountKey=" \
      "Eby8vdM02xNOcqFlqUwJPLlmEtlCDXJ1OUzFT50uSRZ6IFsuFq2UVErCz4I6tq/K1SZFPTOtr/KBHBeksoGMGw==;"

config = open(os.path.join(os.path.dirname(__file__), "..", "..", "JaldeLix", "App.config")).read()
setting = re.search(r'key="GoStorageConnectionString"\s+value="([^"]*)"', config).group(1)
if setting.replace(" ", "").lower().startswith("usedevelopmentstorage=true"):
    setting = DEV
parts = dict(p.split("=", 1) for p in setting.split(";") if "=" in p)
endpoint = parts.get("TableEndpoint") or "%s://%s.table.%s" % (
    parts.get("DefaultEndpointsProtocol", "https"), parts["AccountName"], parts.get("EndpointSuffix", "core.windows.net"))
url = endpoint.rstrip("/") + "/Tables"
for name in TABLES:
    date = email.utils.formatdate(usegmt=True)
    resource = "/" + parts["AccountName"] + urllib.request.urlparse(url).path
    signature = base64.b64encode(hmac.new(base64.b64decode(parts["AccountKey"]), (date + "\n" + resource).encode(),
                                          hashlib.sha256).digest()).decode()
    request = urllib.request.Request(url, json.dumps({"TableName": name}).encode(), method="POST", headers={
        "x-ms-date": date, "x-ms-version": "2019-02-02", "DataServiceVersion": "3.0;NetFx",
        "Content-Type": "application/json", "Accept": "application/json;odata=nometadata",
        "Authorization": "SharedKeyLite %s:%s" % (parts["AccountName"], signature)})
    for wait in range(60):  # a store started just before may take a few seconds to answer
        try:
            urllib.request.urlopen(request).close()
        except urllib.error.HTTPError as e:
            if e.code != 409:  # 409: the table is there already
                raise
        except urllib.error.URLError:
            time.sleep(0.5)
            continue
        break
print("%d tables in %s" % (len(TABLES), url))

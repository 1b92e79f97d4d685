#!/bin/bash
# Registers the Excel stand-in as "Excel.Application" in Mono's own registry (HKEY_CLASSES_ROOT is
# kept under /etc/mono/registry, key names in lower case), which CTExcel.ExcelAvailable looks up.
# Idempotent; run as root.
KEY=/etc/mono/registry/ClassesRoot/excel.application
mkdir -p "$KEY"
[ -f "$KEY/values.xml" ] || printf '<values>\n<value name=""\ntype="string">Excel stand-in (stubs/Excel)</value>\n</values>\n' > "$KEY/values.xml"

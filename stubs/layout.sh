#!/bin/bash
# Stands in for the Windows machine the code names: lays out at "/" its C: drive (users' desktops,
# data files, "Program Files (x86)", C:\bin) and puts the stand-in program at each program path.
# Run as root, from anywhere, any number of times: data files are made only if missing.
# Usage: bash stubs/layout.sh [path/to/StandIn.exe]   (build stubs/Programs/StandIn.vbproj first)
set -e

repo="$(cd "$(dirname "$0")/.." && pwd)"
standin="$(readlink -f "${1:-$repo/stubs/Programs/bin/Release/net48/StandIn.exe}")"
[ -f "$standin" ] || { echo "layout.sh: no stand-in program at $standin (build it first)" >&2; exit 1; }

# Drives: the app runs in "/", and Mono maps "C:\a\b" to "/C:/a/b". Module8 stores to E:\EETest.
ln -sfnT / "/C:"
ln -sfnT / "/E:"
mkdir -p /EETest

# One desktop for every user the code names.
desk=/Users/quadario/Desktop
mkdir -p "$desk"
for u in opsoperator svcetl operator appuser Admin; do
    mkdir -p "/Users/$u"
    ln -sfnT "$desk" "/Users/$u/Desktop"
done

feed="$desk/MYSQL_Data_Feed"
mkdir -p "$feed/diffs" "$feed/diffs_exemption_backtrack" "$desk/SSIS_Packages" "$desk/WINSCP_Packages" \
         "$desk/Stuffs/Checker" "$desk/Stuffs/old/publish" "$desk/Stuffs/old/DTUScaling" "$desk/Logs"

# put FILE LINE...: writes the lines to FILE unless it exists, so a run's changes stay.
put() {
    local f="$1"; shift
    [ -e "$f" ] || printf '%s\n' "$@" > "$f"
}

# WinSCP scripts (Module3): only their names matter to the stand-in.
for s in CN_podata PK_podata SG_podata China PK PK_full SG1 SGP1 DEMO SGP04 \
         China_diff PK_diff SG1_diff SGP1_diff DEMO_diff SGP04_diff pk_product; do
    put "$desk/WINSCP_Packages/$s.txt" "# WinSCP script $s"
done

# Workbooks: the Excel stand-in keeps a non-CSV workbook's bytes as they are.
put "$desk/Stuffs/Logs.csv" "Logs"
for w in "$feed/Column_Header.xlsm" "$feed/Column_Header_diff.xlsm" "$feed/pk_prod.xlsm" \
         "$desk/Stuffs/Column_Header_diff.xlsm" "$desk/Stuffs/Per_Server.xlsm"; do
    put "$w" "stand-in workbook $(basename "$w")"
done

# pk_powerbidata.csv for Module4.DataManipulator: 74 columns (A..BV); A quoted, B with a comma,
# C and others with dashes, M (13th) dates and non-dates.
if [ ! -e "$feed/pk_powerbidata.csv" ]; then
    header="order_id,city,created"; for i in $(seq 4 74); do
        if [ "$i" = 13 ]; then header="$header,delivery_date"; else header="$header,col$i"; fi; done
    row() {  # row ID CITY DATE M
        local r="\"$1\",\"$2\",$3"
        for i in $(seq 4 74); do
            if [ "$i" = 13 ]; then r="$r,$4"; else r="$r,v$i-$1"; fi; done
        printf '%s\n' "$r"
    }
    { printf '%s\n' "$header"
      row PK-0001 "Lahore, PK" 2024-01-05 2024-01-06
      row PK-0002 "Karachi, PK" 2024-01-07 pending
      row PK-0003 "Islamabad" 2024-01-08 ""
      row PK-0004 "Quetta, PK" 2024-01-09 1/10/2024
    } > "$feed/pk_powerbidata.csv"
fi

# Diff CSVs: the nine of Form4's ListView8 and seven others. RunNow3/RunNow4 take
# New FileInfo("C:\Users\svcetl\Desktop\MYSQL_Data_Feed\<name>.csv").Length, which Mono does not
# map: in "/" that is a file literally named so, here a link to the real file.
for d in cn_powerbidata_diff pk_powerbidata_diff sg_powerbidata_diff sg_reserve_diff \
         cn_carrierdata_diff pk_carrierdata_diff sg_carrierdata_diff pk_rates_diff uat_rates_diff \
         pk_shipment_cancelled_diff powerbidata_diff_sgp04 carrierdata_diff_sgp04 pk_product_diff \
         cn_podata_diff pk_podata_diff sg_podata_diff; do
    put "$feed/$d.csv" "id,name,updated" "1,$d-a,2024-01-05 10:00"
    ln -sfnT "$feed/$d.csv" "/C:\\Users\\svcetl\\Desktop\\MYSQL_Data_Feed\\$d.csv"
done

# The 17 tables' CSVs.
for t in powerbidata carrierdata product shipment_relay driverstatus sg_liquidity phspng_metric_report \
         pk_ping uat_powerbidata uat_carrierdata sgp1_powerbidata sgp1_carrierdata sgp1_driverstatus \
         sgp1_liquidity uat_phsdiy uat_poc_status pk_param_config; do
    put "$feed/$t.csv" "id,name,updated" "1,$t-a,2024-01-05 10:00" "2,$t-b,2024-01-06 11:30"
done

# Programs. Mono starts a managed .exe whatever its file name ends in, with or without the run bit,
# both through shell execute and through UseShellExecute=False (it looks at the file, not the name),
# so a plain copy serves each path that the code gives in full.
for p in "/Program Files (x86)/WinSCP/winscp.com" \
         "/Program Files (x86)/Microsoft SQL Server/140/DTS/Binn/dtexec.exe" \
         "$desk/Stuffs/Full_dump_diffs.exe" "$desk/Stuffs/DeleteDups.exe" \
         /bin/sp_delete_duplicates.bat /bin/sp_delete_duplicates3.bat \
         "$desk/Stuffs/old/publish/AuthorizationToken.application" \
         "$desk/Stuffs/old/DTUScaling/DTUScaling.application"; do
    mkdir -p "$(dirname "$p")"
    install -m 755 "$standin" "$p"
done

# notepad.exe and cmd.exe are started by bare name. Mono finds a managed copy on PATH but then runs
# "mono notepad.exe" with the bare name, which mono cannot open ("Cannot open assembly"). So PATH
# holds a shell wrapper (not managed, so run as it is) that hands over to a copy by its full path.
mkdir -p /usr/local/lib/standin
for n in notepad.exe cmd.exe; do
    install -m 755 "$standin" "/usr/local/lib/standin/$n"
    printf '#!/bin/sh\nexec mono /usr/local/lib/standin/%s "$@"\n' "$n" > "/usr/local/bin/$n"
    chmod 755 "/usr/local/bin/$n"
done

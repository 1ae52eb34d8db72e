#!/bin/sh
# Registers the stand-ins in Mono's registry as their installers would on Windows, so that
# Encode360 finds them: Windows Media Encoder's version (HKLM\Software\Microsoft\Windows Media\Encoder)
# and ffdshow's install path (HKLM\SOFTWARE\GNU\ffdshow "pth"), the folder of the placeholder FFDShow.AX.
# Mono keeps each key as a folder, named in lower case, holding its values in values.xml.
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
hklm=/etc/mono/registry/LocalMachine
register() { # key name value
  mkdir -p "$hklm/$1"
  printf '<values>\n<value name="%s"\ntype="string">%s</value>\n</values>\n' "$2" "$3" > "$hklm/$1/values.xml"
}
register "software/microsoft/windows media/encoder" Version 9.0
register software/gnu/ffdshow pth "$stubs/ffdshow"

// Makes the stand-in for the Windows shell's own file, `C:\Windows\explorer.exe` in the working
// folder, unless one is there: an empty PE, as resedit writes one.
const fs = require('fs');

const file = 'C:\\Windows\\explorer.exe';
if (!fs.existsSync(file)) {
  import('resedit').then(({ NtExecutable }) =>
    fs.writeFileSync(file, Buffer.from(NtExecutable.createEmpty().generate())));
}
